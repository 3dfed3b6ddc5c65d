' Holds a continuous report graph template: which statistic groups to report, how to sample them
' and whether a runtime graph is shown, on top of the chart settings from APGraph. The nested
' details class keeps these values in a keyed property store that XmlSerializer persists. The
' outer class exposes the values and listens to the group list and the sampling object. It
' rebuilds preview samples with seeded random values when groups, sampling or run length change.
' Every Save and Open overload ends in the TextWriter or TextReader version, which first installs
' XML overrides through SetDetails.
Imports System.IO
Imports System.Resources
Imports System.ComponentModel
Imports System.Xml.Serialization
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Collections
Imports ChartFX.WinForms
Imports System.Text

Namespace Dalrinor.ZalvaNexAP.Graphs
    Public Class APContinuousReportGraphDef
        Inherits APGraph

#Region "Nested Classes"
        ''' <summary>
        ''' Serializable settings of the template; SetDetails replaces the XmlRoot name with APGraph
        ''' when graphOnly is set.
        ''' </summary>
        <XmlRoot("APGraphTemplate")> _
        Public Class ContinuousReportGraphDefDetails
            Inherits GraphDetails

#Region "Nested Types"
            ''' <summary>
            ''' Keys into the GetValue/SetValue store behind the properties below.
            ''' </summary>
            Protected Enum DefProperties As Integer
                Sampling
                StatisticGroups
                RuntimeGraph
                RuntimeRefresh
            End Enum
#End Region

#Region "Construtors"
            Public Sub New()
                ' Parameterless constructor for XmlSerializer, which cannot pass the owning graph.
                Me.New(Nothing)
            End Sub

            ''' <summary>
            ''' Defaults are an empty group collection, interval sampling, no runtime graph and a
            ''' refresh of one.
            ''' </summary>
            Public Sub New(ByVal graph As APContinuousReportGraphDef)
                MyBase.New(graph)
                ' Set through SetValue because the property is read-only; XmlSerializer adds
                ' loaded items to this existing collection.
                Me.SetValue(DefProperties.StatisticGroups, New APStatisticGroupCollection())
                Me.Sampling = New IntervalSampling()
                Me.RuntimeGraph = False
                Me.RuntimeRefresh = Decimal.One
                Me.DataReal = False
            End Sub
#End Region

#Region "Properties"
            ''' <summary>
            ''' The property is typed Object, so each allowed class is listed; the element name
            ''' written, EventSampling or IntervalSampling, decides which class is created on load.
            ''' </summary>
            <XmlElement(GetType(EventSampling), ElementName:="EventSampling"), _
             XmlElement(GetType(IntervalSampling), ElementName:="IntervalSampling")> _
            Public Property Sampling() As Object
                Get
                    Return Me.GetValue(DefProperties.Sampling)
                End Get
                Set(ByVal value As Object)
                    Me.SetValue(DefProperties.Sampling, value)
                End Set
            End Property


            <XmlArray("Statistics"), XmlArrayItem("EntityStatistic")> _
            Public ReadOnly Property StatisticGroups() As APStatisticGroupCollection
                Get
                    Return Me.GetValue(DefProperties.StatisticGroups)
                End Get
            End Property

            Public Property RuntimeGraph() As Boolean
                Get
                    Return Me.GetBoolean(DefProperties.RuntimeGraph)
                End Get
                Set(ByVal value As Boolean)
                    Me.SetValue(DefProperties.RuntimeGraph, value)
                End Set
            End Property

            Public Property RuntimeRefresh() As Decimal
                Get
                    Return Me.GetDecimal(DefProperties.RuntimeRefresh)
                End Get
                Set(ByVal value As Decimal)
                    Me.SetValue(DefProperties.RuntimeRefresh, value)
                End Set
            End Property

            Public ReadOnly Property ContinuousReportGraphDef() As APContinuousReportGraphDef
                Get
                    Return CType(Me.Graph, APContinuousReportGraphDef)
                End Get
            End Property
#End Region

#Region "Methods"
            ''' <summary>
            ''' Copies every value from another details object inside one update batch, opened only
            ''' if none is open yet.
            ''' </summary>
            Public Overrides Sub Copy(ByVal details As GraphDetails)
                Dim existingUpdate As Boolean = Not Me.Graph.Updating

                If existingUpdate Then Me.Graph.BeginUpdate()
                MyBase.Copy(details)

                If TypeOf (details) Is ContinuousReportGraphDefDetails Then
                    Dim d As ContinuousReportGraphDefDetails = CType(details, ContinuousReportGraphDefDetails)
                    ' Replaces the contents instead of the collection, so the ListChanged handler
                    ' attached by the outer constructor stays on the same instance.
                    Me.StatisticGroups.ClearAndCopy(d.StatisticGroups)
                    Me.RuntimeGraph = d.RuntimeGraph
                    Me.RuntimeRefresh = d.RuntimeRefresh
                    Me.Sampling = d.Sampling
                End If

                If existingUpdate Then Me.Graph.EndUpdate()
            End Sub
#End Region
        End Class
#End Region

#Region "Declarations"
        ''' <summary>
        ''' Template files use the graph extension with "t" appended.
        ''' </summary>
        Public Shared ReadOnly GRAPH_TEMPLATE_EXT As String = GRAPH_EXT + "t"

#End Region

#Region "Constructors"

        ''' <summary>
        ''' Hooks the group collection and the default sampling created by the details constructor;
        ''' later sampling replacements are rewired in OnAfterDetailPropertyChanged.
        ''' </summary>
        Public Sub New()
            MyBase.New(New ContinuousReportGraphDefDetails())
            Me.Watch(Me.StatisticGroups)
            Me.Watch(Me.Sampling)
        End Sub
#End Region

#Region "Properties"
        Public ReadOnly Property StatisticGroups() As APStatisticGroupCollection
            Get
                Return Me.DefDetails.StatisticGroups
            End Get
        End Property

        Public Property Sampling() As IContinuousReportSampling
            Get
                ' Stored as Object for XML serialization and cast back to the interface here.
                Return CType(Me.DefDetails.Sampling, IContinuousReportSampling)
            End Get
            Set(ByVal value As IContinuousReportSampling)
                Me.DefDetails.Sampling = value
            End Set
        End Property

        Public Property RuntimeGraph() As Boolean
            Get
                Return Me.DefDetails.RuntimeGraph
            End Get
            Set(ByVal value As Boolean)
                Me.DefDetails.RuntimeGraph = value
            End Set
        End Property

        Public Property RuntimeRefresh() As Decimal
            Get
                Return Me.DefDetails.RuntimeRefresh
            End Get
            Set(ByVal value As Decimal)
                Me.DefDetails.RuntimeRefresh = value
            End Set
        End Property

        Public Overrides ReadOnly Property Extension() As String
            Get
                Return APContinuousReportGraphDef.GRAPH_TEMPLATE_EXT
            End Get
        End Property

        Protected ReadOnly Property DefDetails() As ContinuousReportGraphDefDetails
            Get
                Return CType(Me.Details, ContinuousReportGraphDefDetails)
            End Get
        End Property

        ''' <summary>
        ''' Template name plus ".rdf"; WriteReportDefinition writes this file in the model's folder.
        ''' </summary>
        Public ReadOnly Property ReportDefinitionFileName() As String
            Get
                Return Me.Name + ".rdf"
            End Get
        End Property

#End Region

#Region "Methods"
        ''' <summary>
        ''' The plain overloads save the full template, graphOnly False.
        ''' </summary>
        Public Overrides Sub Save(ByVal fileName As String)
            Me.Save(fileName, False)
        End Sub

        Public Overloads Sub Save(ByVal fileName As String, ByVal graphOnly As Boolean)
            Dim writer As StreamWriter = Nothing
            Try
                writer = New System.IO.StreamWriter(fileName, False, New System.Text.UnicodeEncoding(False, True))
                Me.Save(writer, graphOnly)
            Finally
                If Not IsNothing(writer) Then writer.Close()
            End Try
        End Sub

        Public Overrides Sub Save(ByVal stream As System.IO.Stream)
            Me.Save(stream, False)
        End Sub

        Public Overloads Sub Save(ByVal stream As System.IO.Stream, ByVal graphOnly As Boolean)
            ' The writer is not closed, because closing a StreamWriter also closes the caller's
            ' stream; ApplyTemplate and CloneContinuousReportGraphDef rewind and read that stream
            ' afterwards.
            Dim writer As New StreamWriter(stream, New System.Text.UnicodeEncoding(False, True))
            Me.Save(writer, graphOnly)
        End Sub

        Public Overrides Sub Save(ByVal writer As System.IO.TextWriter)
            Me.Save(writer, False)
        End Sub

        Public Overloads Sub Save(ByVal writer As System.IO.TextWriter, ByVal graphOnly As Boolean)
            ' The overrides must be in place before serializing, or the root name and ignored
            ' members would not apply.
            Me.SetDetails(graphOnly)
            MyBase.Save(writer)
        End Sub

        Public Overrides Sub Open(ByVal fileName As String)
            Me.Open(fileName, False)
        End Sub

        Public Overloads Sub Open(ByVal fileName As String, ByVal graphOnly As Boolean)
            Dim reader As StreamReader = Nothing

            Try
                reader = New StreamReader(fileName, True)
                Me.Open(reader, graphOnly)
            Finally
                If Not IsNothing(reader) Then reader.Close()
            End Try
        End Sub

        Public Overrides Sub Open(ByVal stream As System.IO.Stream)
            Me.Open(stream, False)
        End Sub

        Public Overloads Sub Open(ByVal stream As System.IO.Stream, ByVal graphOnly As Boolean)
            ' Detects the byte order mark that Save writes.
            Dim reader As StreamReader = New StreamReader(stream, True)
            Me.Open(reader, graphOnly)
        End Sub

        Public Overrides Sub Open(ByVal reader As System.IO.TextReader)
            Me.Open(reader, False)
        End Sub

        Public Overloads Sub Open(ByVal reader As System.IO.TextReader, ByVal graphOnly As Boolean)
            ' Uses the same overrides as Save, so a file is read with the shape it was written
            ' with.
            Me.SetDetails(graphOnly)
            MyBase.Open(reader)
        End Sub

        Public Sub WriteReportDefinition(ByVal theModel As Common.APModel)
            Dim rdfDef As Common.APContinuousReportDef = New Common.APContinuousReportDef(theModel)
            Dim keyword As Common.APContinuousReportDef.EntTypeKeyword
            Dim i As Integer
            Dim statGroup As Common.APStatisticGroup
            Dim unit As String = Me.Unit(False)

            ' With RuntimeGraph on, the definition also carries graph settings naming this
            ' template, marked graph-only and refreshed every RuntimeRefresh.
            If (Me.RuntimeGraph) Then
                rdfDef.GraphMode = Me.Mode.ToString
                rdfDef.GraphName = Me.Name
                rdfDef.GraphOnly = True
                rdfDef.GraphRefresh = CDbl(Me.RuntimeRefresh)
                rdfDef.GraphTemplate = Me.Name
            End If

            ' Group i fills report column i with its entity name and an entity type keyword. The
            ' keyword comes from the group and absolute entity type short names. The column also
            ' gets the statistic, the default label mask and the graph's unit.
            For i = 0 To Me.StatisticGroups.Count - 1
                statGroup = Me.StatisticGroups(i)
                keyword = Common.APContinuousReportDef.GetEntTypeKeyword(statGroup.GroupEntityType.ShortName, statGroup.AbsoluteEntityType.ShortName)

                rdfDef(i) = statGroup.EntityName
                rdfDef.EntityType(i) = keyword
                rdfDef.Statistic(i) = statGroup.Statistic.ShortName
                rdfDef.HeaderFormat(i) = APGraph.ValueLabelFormatter.DEFAULT_GRAPH_MASK
                rdfDef.ReportUnits(i) = unit

            Next
            ' The sampling object adds its own settings to the definition before it is written.
            Me.Sampling.Configure(rdfDef)
            rdfDef.Write(Path.Combine(theModel.PathName, Me.ReportDefinitionFileName))
        End Sub

        Public Overrides Function CloneGraph() As APGraph
            Return Me.CloneContinuousReportGraphDef
        End Function

        ''' <summary>
        ''' Clones by saving the full template to memory and opening it into a new instance, then
        ''' marks the clone unmodified. Members that SetDetails always ignores (Data, Start,
        ''' RunLength, ClockTime) are not carried over.
        ''' </summary>
        Public Overridable Function CloneContinuousReportGraphDef() As APContinuousReportGraphDef
            Dim def As APContinuousReportGraphDef = New APContinuousReportGraphDef()
            Dim stream As MemoryStream = New MemoryStream()
            Me.Save(stream)
            stream.Position = 0
            def.Open(stream)
            def.Dirty = False
            Return def
        End Function

        Protected Overrides Sub OnAfterDetailPropertyChanged(ByVal sender As Object, ByVal e As ExPropertyChangedEventArgs)
            Dim details As ContinuousReportGraphDefDetails = CType(sender, ContinuousReportGraphDefDetails)
            Dim oldSampling As IContinuousReportSampling
            Dim newSampling As IContinuousReportSampling

            ' Only a sampling change needs extra work. The handler moves from the old object to
            ' the new one, and all samples are rebuilt with the new times; Watch ignores Nothing
            ' on either side.
            Select Case e.PropertyName
                Case "Sampling"
                    oldSampling = CType(e.OriginalValue, IContinuousReportSampling)
                    newSampling = CType(e.NewValue, IContinuousReportSampling)
                    Me.Watch(oldSampling, False)
                    Me.Watch(newSampling)
                    Me.UpdateAllSampleTimes()
            End Select

            MyBase.OnAfterDetailPropertyChanged(sender, e)
        End Sub

        Protected Overrides Sub OnChartChanged(ByVal sender As Object, ByVal e As ChartChangedEventArgs)
            Dim existingUpdate As Boolean = Not Me.Updating

            ' One update batch covers both the rebuild and the base handling.
            If existingUpdate Then Me.BeginUpdate()
            ' Rebuilds samples when the chart's run length now extends past the last sample time.
            Me.UpdateSampleTimesIfNeeded(CType(sender, IChart))
            MyBase.OnChartChanged(sender, e)
            If existingUpdate Then Me.EndUpdate()
        End Sub

        Protected Overrides Sub OnChartDateViewChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The base handler runs only when no rebuild happened.
            If Not Me.UpdateSampleTimesIfNeeded(CType(sender, IChart)) Then
                MyBase.OnChartDateViewChanged(sender, e)
            End If
        End Sub

        ''' <summary>
        ''' monitor False detaches the handler; attaching again without detaching registers
        ''' OnStatsChanged twice, and each list change would then be applied twice.
        ''' </summary>
        Private Sub Watch(ByVal stats As APStatisticGroupCollection, Optional ByVal monitor As Boolean = True)
            With stats
                If (monitor) Then
                    AddHandler .ListChanged, AddressOf Me.OnStatsChanged
                Else
                    RemoveHandler .ListChanged, AddressOf Me.OnStatsChanged
                End If
            End With
        End Sub

        Private Sub Watch(ByVal sampling As IContinuousReportSampling, Optional ByVal monitor As Boolean = True)
            If (sampling Is Nothing) Then Return
            With sampling
                If (monitor) Then
                    AddHandler .SampleTimesChanged, AddressOf Me.OnSampleTimesChanged
                Else
                    RemoveHandler .SampleTimesChanged, AddressOf Me.OnSampleTimesChanged
                End If
            End With
        End Sub

        ''' <summary>
        ''' Mirrors each group-list change into Statistics at the same index inside one update
        ''' batch, and marks the template changed for every change type.
        ''' </summary>
        Private Sub OnStatsChanged(ByVal sender As Object, ByVal e As ListChangedEventArgs)
            Dim existingUpdate As Boolean = Not Me.Updating
            Dim sg As APStatisticGroup
            Dim stats As APStatisticGroupCollection = CType(sender, APStatisticGroupCollection)

            If existingUpdate Then Me.BeginUpdate()
            Select Case e.ListChangedType
                Case ListChangedType.ItemAdded
                    ' A new group gets a statistic with preview samples at the same position.
                    sg = stats(e.NewIndex)
                    Me.AddSamples(e.NewIndex, sg)
                Case ListChangedType.ItemChanged
                    sg = stats(e.NewIndex)
                    ' Copies the changed group onto the statistic at the same index; AddSamples is
                    ' not called, so no samples are generated here.
                    Me.Statistics(e.NewIndex).CopyFrom(sg)
                Case ListChangedType.ItemDeleted
                    Me.Statistics.RemoveAt(e.NewIndex)
                Case ListChangedType.ItemMoved
                    ' The list has already moved the item, so the group is read at NewIndex; the
                    ' statistic at OldIndex is dropped and a new one with fresh samples is
                    ' inserted at NewIndex.
                    sg = stats(e.NewIndex)
                    Me.Statistics.RemoveAt(e.OldIndex)
                    Me.AddSamples(e.NewIndex, sg)
                Case ListChangedType.Reset
                    ' Reset only clears Statistics; nothing is re-added here.
                    Me.Statistics.Clear()
            End Select
            If existingUpdate Then Me.EndUpdate()
            Me.Dirty = True
        End Sub

        Private Sub OnSampleTimesChanged(ByVal sender As Object, ByVal e As EventArgs)
            Me.UpdateAllSampleTimes()
            Me.Dirty = True
        End Sub

        ''' <summary>
        ''' Builds the XmlSerializer overrides used by the next Save or Open.
        ''' </summary>
        Private Sub SetDetails(ByVal graphOnly As Boolean)
            Dim [overrides] As XmlAttributeOverrides
            Dim detailClass As Type
            Dim graphClass As Type
            Dim emptyAttr As XmlAttributes
            Dim rootAttr As XmlAttributes

            [overrides] = New XmlAttributeOverrides()
            detailClass = GetType(GraphDetails)
            graphClass = GetType(ContinuousReportGraphDefDetails)
            emptyAttr = New XmlAttributes()
            emptyAttr.XmlIgnore = True

            ' graphOnly hides the four template-only members and renames the root to APGraph,
            ' giving XML shaped like a plain graph file.
            If (graphOnly) Then
                [overrides].Add(graphClass, "StatisticGroups", emptyAttr)
                [overrides].Add(graphClass, "RuntimeGraph", emptyAttr)
                [overrides].Add(graphClass, "RuntimeRefresh", emptyAttr)
                [overrides].Add(graphClass, "Sampling", emptyAttr)

                rootAttr = New XmlAttributes()
                rootAttr.XmlRoot = New XmlRootAttribute("APGraph")
                [overrides].Add(graphClass, rootAttr)
            End If

            ' Applied in both modes, so the template never stores sample data or the run start,
            ' length and clock time.
            [overrides].Add(GetType(GraphDetails), "Data", emptyAttr)
            [overrides].Add(GetType(ChartInfo), "Start", emptyAttr)
            [overrides].Add(GetType(ChartInfo), "RunLength", emptyAttr)
            [overrides].Add(GetType(ChartInfo), "ClockTime", emptyAttr)

            Me.Details.XmlSerializationOverrides = [overrides]

        End Sub

        ''' <summary>
        ''' Returns True when it rebuilt. A last sample time of 7 days with a chart RunLength of 10
        ''' triggers a rebuild; with no sample times it never rebuilds.
        ''' </summary>
        Private Function UpdateSampleTimesIfNeeded(ByVal chart As IChart) As Boolean
            Dim endTime As Double
            Dim retVal As Boolean = False

            If (Me.SampleTimes.Count > 0) Then
                endTime = Me.SampleTimes(Me.SampleTimes.Count - 1)
                If (chart.RunLength > endTime) Then
                    Me.UpdateAllSampleTimes()
                    retVal = True
                End If
            End If
            Return retVal
        End Function

        ''' <summary>
        ''' Rebuilds every statistic from scratch with the current sampling times, opening an update
        ''' batch only if none is open.
        ''' </summary>
        Private Sub UpdateAllSampleTimes()
            Dim user As Boolean = Not Me.Updating
            Dim statGroup As APStatisticGroup
            Dim times As IList
            If (user) Then Me.BeginUpdate()
            Me.Statistics.Clear()
            ' Times run from Start to the date given by GetSampleTimesEndDate.
            times = Me.Sampling.GetSampleTimes(Me.Start, Me.GetSampleTimesEndDate)
            For Each statGroup In Me.StatisticGroups
                Me.AddSamples(statGroup, times)
            Next
            If (user) Then Me.EndUpdate()
        End Sub

        Private Sub AddSamples(ByVal index As Integer, ByVal stat As APStatisticGroup)
            Dim times As IList = Me.SampleTimes
            Dim update As Boolean = Not Me.Updating
            ' Reuses existing sample times so a new statistic lines up with the others; times come
            ' from the sampling only when none exist yet.
            If (times.Count = 0) Then times = Me.Sampling.GetSampleTimes(Me.Start, Me.GetSampleTimesEndDate)
            If (update) Then Me.BeginUpdate()
            Me.AddSamples(index, stat, times)
            If (update) Then Me.EndUpdate()
        End Sub

        Private Sub AddSamples(ByVal stat As APStatisticGroup, ByVal times As IList)
            Me.AddSamples(-1, stat, times)
        End Sub

        Private Sub AddSamples(ByVal index As Integer, ByVal stat As APStatisticGroup, ByVal times As IList)
            Dim time As Double
            Dim currStat As EntityStatistic = Me.NewEntityStatistic
            Dim rand As Random
            currStat.CopyFrom(stat)
            ' An index of -1 appends; any other value inserts at that position.
            If (index = -1) Then
                Me.Statistics.Add(currStat)
            Else
                Me.Statistics.InsertAt(currStat, index)
            End If

            ' Seeding with the statistic ID gives a statistic the same preview values each time it
            ' is rebuilt. NextDouble times 100 yields values from 0 up to, but not including, 100.
            rand = New Random(currStat.ID)
            For Each time In times
                Me.Samples(time, currStat.ID) = rand.NextDouble() * 100
                ' Stops filling as soon as Samples reports excluded samples, leaving the remaining
                ' times without values for this statistic.
                If (Me.Samples.HasExcludedSamples) Then Exit Sub
            Next
        End Sub

        Private Sub RemoveSamples(ByVal stat As APStatisticGroup)
            Dim currStat As EntityStatistic = Me.NewEntityStatistic
            currStat.CopyFrom(stat)
            Me.Statistics.Remove(currStat)
        End Sub

        ''' <summary>
        ''' The end date is ChartData.Start plus the larger of RunLength and the last sample time,
        ''' in days; RunLength 10 with a last sample of 12 gives Start plus 12 days.
        ''' </summary>
        Private Function GetSampleTimesEndDate() As DateTime
            Dim sampleEndTime As Double
            Dim rlEndTime As Double = Me.ChartData.RunLength

            If (Me.SampleTimes.Count > 0) Then
                sampleEndTime = Me.SampleTimes(Me.SampleTimes.Count - 1)
                If (sampleEndTime > rlEndTime) Then rlEndTime = sampleEndTime
            End If

            Return Me.ChartData.Start.AddDays(rlEndTime)
        End Function

#End Region

    End Class
End Namespace
