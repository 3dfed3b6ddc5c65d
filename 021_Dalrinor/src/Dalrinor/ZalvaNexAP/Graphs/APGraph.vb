' Keeps a chart control in step with a set of graph settings and a DataSet of entity statistics
' and their timed samples, and saves or loads those settings and data as XML. Settings live in
' GraphDetails, whose before- and after-change events APGraph handles to move event hooks, mark
' the graph Dirty and rebuild the chart. Row edits made through the InternalGraphData wrappers
' call OnDataUpdate, which commits and redraws through Flush unless AutoFlush is off or
' BeginUpdate is in effect. SampleTimesCollection follows the Samples table's events to keep a
' sorted list of distinct clock times and the gaps between them. The active mode object (TimeMode
' or StatisticMode) turns a sorted, filtered view of the samples into a crosstab data source and
' sets axis and legend labels, and it must be detached before another one replaces it.
Imports SysaVo.ChartFX
Imports SysaVo.ChartFX.Base
Imports System.Xml
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Text


Namespace Dalrinor.ZalvaNexAP.Graphs

    Partial Public Class APGraph
        Implements ICloneable

#Region "Methods"

#Region "Constructor"
        ''' <summary>
        ''' Builds a GraphDetails with its defaults (time mode, empty name, a new DataSet named
        ''' GraphData) and passes it to the protected constructor, which binds everything else to
        ''' it.
        ''' </summary>
        Public Sub New()
            Me.New(New GraphDetails)
        End Sub
        Protected Sub New(ByVal graphDetails As GraphDetails)
            itsDetails = graphDetails
            ' GraphDetails made by its parameterless constructor, or by the XML serializer, has no
            ' owner, so SetGraph points it and its label stepper and time labeler back at this
            ' graph.
            itsDetails.SetGraph(Me)
            itsDetailsType = graphDetails.GetType()
            ' GraphFileInfo builds its path from Name and Extension at once, so the details must
            ' already be set; an empty name yields a file called only ".apg" in the current
            ' directory.
            itsFile = New GraphFileInfo(Me)
            itsEntityStats = New EntityStatisticCollection(Me)
            itsSamples = New SampleCollection(Me)
            itsSampleTimes = New SampleTimesCollection(Me)

            ' Hooks the details' before and after property events and the ChartInfo events, so
            ' later assignments, including those made by Copy during Open, drive the handlers
            ' further down.
            Watch(itsDetails)
            ' Tables, keys and columns are added before Watch(Data), because SetSampleTable reads
            ' ClockTime from every Samples row and the mode's DataView is built over the Samples
            ' table.
            EnsureCorrect(itsDetails.Data)
            Watch(itsDetails.Data)
            ' Runs last because the mode constructor reads the Samples table, the label stepper
            ' and the time labeler; the mode made can be the opposite of the requested one when
            ' the chart has no axis, and it ends with a chart refresh.
            UpdateMode(itsDetails.Mode)
        End Sub
#End Region 'Constructor

#Region "Methods to set Chart Properties"

        ''' <summary>
        ''' Setting goes through GraphDetails.SetValue: an equal value changes nothing, a new one
        ''' marks the graph Dirty and, while UseNameAsTitle is on, also becomes the chart title.
        ''' GraphDetails trims the value, so a Nothing value fails there.
        ''' </summary>
        Public Property Name() As String
            Get
                Return Details.Name
            End Get
            Set(ByVal Value As String)
                Details.Name = Value
            End Set
        End Property

        Public Property Description() As String
            Get
                Return Details.Description
            End Get
            Set(ByVal Value As String)
                Details.Description = Value
            End Set
        End Property

        ''' <summary>
        ''' The mode objects draw on this control; after Copy it is the same control as before,
        ''' moved over onto the loaded ChartInfo.
        ''' </summary>
        Public ReadOnly Property Chart() As IChart
            Get
                Return Details.ChartData.Chart
            End Get
        End Property

        Public ReadOnly Property ChartData() As ChartInfo
            Get
                Return Details.ChartData
            End Get
        End Property

        ''' <summary>
        ''' GraphFileInfo appends this after a dot to the graph name to form the file name; a
        ''' derived class can override it to use another extension.
        ''' </summary>
        Public Overridable ReadOnly Property Extension() As String
            Get
                Return GRAPH_EXT
            End Get
        End Property

        Public ReadOnly Property File() As GraphFileInfo
            Get
                Return itsFile
            End Get
        End Property

#End Region 'Methods to set Chart Properties

#Region "Properties ti Set Unit, TimeLabeler, LabelStepper, and Dirty"

        ''' <summary>
        ''' Nothing is refused because the label code in both modes calls FormatLabel on the labeler
        ''' without checking it. A new labeler raises TimeLabelerChanged, after which the active
        ''' mode moves its handlers onto it.
        ''' </summary>
        Public Property TimeLabeler() As APTimeLabeler
            Get
                Return Details.TimeLabeler
            End Get
            Set(ByVal Value As APTimeLabeler)
                If IsNothing(Value) Then
                    Throw New ArgumentNullException("Value")
                End If

                Details.TimeLabeler = Value
            End Set
        End Property

        ''' <summary>
        ''' Nothing is refused because the label and step code calls Reset, HasNextTime and
        ''' StepValue on the stepper without checking it; a replacement raises LabelStepperChanged.
        ''' </summary>
        Public Property LabelStepper() As APLabelStepper
            Get
                Return Details.LabelStepper
            End Get
            Set(ByVal Value As APLabelStepper)
                If IsNothing(Value) Then
                    Throw New ArgumentNullException("Value")
                End If

                Details.LabelStepper = Value
            End Set
        End Property

        ''' <summary>
        ''' GraphDetails rejects an increment that is not a time unit with an ArgumentException, and
        ''' the stored unit is saved under the XML element Unit by its long name.
        ''' </summary>
        Public Property Unit() As Common.DateTimeIncrement
            Get
                Return Details.Unit
            End Get
            Set(ByVal Value As Common.DateTimeIncrement)
                Details.Unit = Value
            End Set
        End Property

        ''' <summary>
        ''' DirtyChanged is raised only on a real transition, so setting True twice in a row raises
        ''' it once.
        ''' </summary>
        Public Property Dirty() As Boolean
            Get
                Return itsDirtyFlag
            End Get
            Set(ByVal Value As Boolean)
                If itsDirtyFlag <> Value Then
                    itsDirtyFlag = Value
                    OnDirtyChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        Public Property ValueLabelMask() As String
            Get
                Return Details.ValueLabelMask
            End Get
            Set(ByVal Value As String)
                Details.ValueLabelMask = Value
            End Set
        End Property

        ''' <summary>
        ''' Stored on ChartData rather than in the details property bag, so it does not pass through
        ''' SetValue and does not set Dirty here.
        ''' </summary>
        Public Property Start() As Date
            Get
                Return ChartData.Start
            End Get
            Set(ByVal Value As Date)
                ChartData.Start = Value
            End Set
        End Property

        Public Property UseNameAsTitle() As Boolean
            Get
                Return Details.UseNameAsTitle
            End Get
            Set(ByVal Value As Boolean)
                Details.UseNameAsTitle = Value
            End Set
        End Property


#End Region 'Properties ti Set Unit, TimeLabeler, LabelStepper, and Dirty

#Region "Event Declarations"

        ''' <summary>
        ''' The active mode subscribes to LabelStepperChanged, TimeLabelerChanged and
        ''' CategoricalChanged to move its handlers or reconfigure the X axis.
        ''' </summary>
        Public Event LabelStepperChanged As EventHandler
        Public Event TimeLabelerChanged As EventHandler
        Public Event CategoricalChanged As EventHandler
        Public Event ModeChanged As EventHandler
        Public Event ModelSpecificChanged As EventHandler
        Public Event DirtyChanged As EventHandler

        ''' <summary>
        ''' Subscribers can set Cancel on the CancelEventArgs to skip one redraw in UpdateChart;
        ''' AfterChartUpdate is raised only when that redraw ran.
        ''' </summary>
        Public Event BeforeChartUpdate As CancelEventHandler
        Public Event AfterChartUpdate As EventHandler

#End Region 'Event Declarations

#Region "New Properties"

        ''' <summary>
        ''' True unless both the chart supports X values and the mode uses them; for example
        ''' TimeMode on a chart supporting X values gives False, and StatisticMode always gives
        ''' True. The And evaluates both sides, so the mode object must exist.
        ''' </summary>
        Public ReadOnly Property Categorical() As Boolean
            Get
                Return Not (Details.ChartData.SupportXValues And itsMode.UseXValues)
            End Get
        End Property

        ''' <summary>
        ''' Defaults to True; switching it on flushes any pending data change at once, while
        ''' switching it off leaves changes pending until Flush or a later switch back.
        ''' </summary>
        Public Property AutoFlush() As Boolean
            Get
                Return itsAutoFlushFlag
            End Get
            Set(ByVal Value As Boolean)
                itsAutoFlushFlag = Value
                If itsAutoFlushFlag Then
                    Flush()
                End If
            End Set
        End Property

        ''' <summary>
        ''' True from the first data change after the last Flush until the next Flush runs.
        ''' </summary>
        Public ReadOnly Property HasUpdates() As Boolean
            Get
                Return itsHasUpdateFlag
            End Get
        End Property

        Public ReadOnly Property Statistics() As EntityStatisticCollection
            Get
                Return itsEntityStats
            End Get
        End Property

        Public ReadOnly Property Samples() As SampleCollection
            Get
                Return itsSamples
            End Get
        End Property

        Public ReadOnly Property SampleTimes() As SampleTimesCollection
            Get
                Return itsSampleTimes
            End Get
        End Property

        ''' <summary>
        ''' Stored as ScrollTimes in the details. True shows one sample time at a time, starting
        ''' from the latest; False shows all times together.
        ''' </summary>
        Public Property ViewIndividualTimes() As Boolean
            Get
                Return Details.ScrollTimes
            End Get
            Set(ByVal Value As Boolean)
                Details.ScrollTimes = Value
            End Set
        End Property

        ''' <summary>
        ''' This is the requested mode; the mode object actually in use is the opposite one when the
        ''' chart has no axis, as UpdateMode decides.
        ''' </summary>
        Public Property Mode() As GraphMode
            Get
                Return Details.Mode
            End Get
            Set(ByVal Value As GraphMode)
                Details.Mode = Value
            End Set
        End Property

        Protected ReadOnly Property Details() As GraphDetails
            Get
                Return itsDetails
            End Get
        End Property

        ''' <summary>
        ''' Read through Details each time because the DataSet can be replaced by assignment or by
        ''' Open.
        ''' </summary>
        Private ReadOnly Property Data() As DataSet
            Get
                Return Details.Data
            End Get
        End Property

        ''' <summary>
        ''' Reports only whether BeginUpdate is in effect, not whether a redraw is running.
        ''' </summary>
        Public ReadOnly Property Updating() As Boolean
            Get
                Return itsSuppressUpdateFlag
            End Get
        End Property

        ''' <summary>
        ''' The flag is a plain Boolean, not a counter, so a single EndUpdate ends suppression
        ''' however many BeginUpdate calls came before; GraphDetails.Copy brackets its work only
        ''' when no update is already in effect for that reason.
        ''' </summary>
        Public Sub BeginUpdate()
            itsSuppressUpdateFlag = True
        End Sub

        ''' <summary>
        ''' Pending changes are drawn here only when AutoFlush is on; otherwise they wait for an
        ''' explicit Flush.
        ''' </summary>
        Public Sub EndUpdate()
            itsSuppressUpdateFlag = False
            If itsAutoFlushFlag Then
                Flush()
            End If
        End Sub

        ''' <summary>
        ''' Does nothing without pending changes. AcceptChanges marks added and modified rows
        ''' Unchanged and removes deleted ones before the redraw reads the data.
        ''' </summary>
        Public Overridable Sub Flush()
            If itsHasUpdateFlag Then
                Data.AcceptChanges()
                UpdateChart()
                itsHasUpdateFlag = False
            End If
        End Sub

        ''' <summary>
        ''' The row gets its autoincremented ID from NewRow but is not added to the table here. Seed
        ''' 0 and step ID_STEP_AMOUNT give IDs 0, 10000, 20000 and so on. The string columns start
        ''' empty so the getters return empty text rather than Nothing.
        ''' </summary>
        Public Function NewEntityStatistic() As EntityStatistic
            Dim entityStat As New EntityStatistic(Me, Data.Tables(ENTITY_STAT_TABLE).NewRow())
            entityStat.GroupName = String.Empty
            entityStat.GroupType = String.Empty
            entityStat.Name = String.Empty
            entityStat.Type = String.Empty
            entityStat.Statistic = String.Empty
            Return entityStat
        End Function

        ''' <summary>
        ''' Nothing is preset, so ClockTime and the EntityStatistic must be set before the row joins
        ''' the table: they form the primary key and cannot be null there, and the statistic's ID
        ''' must exist in the EntityStatistics table.
        ''' </summary>
        Public Function NewSample() As Sample
            Return New Sample(Me, Data.Tables(SAMPLES_TABLE).NewRow())
        End Function

#End Region 'New Properties

#Region "Load/Save Methods"

        ''' <summary>
        ''' Called by the InternalGraphData setters for rows already in a table and by a
        ''' ValueLabelMask change; the change always stays pending until Flush.
        ''' </summary>
        Private Sub OnDataUpdate()
            itsHasUpdateFlag = True

            If itsAutoFlushFlag AndAlso Not itsSuppressUpdateFlag Then
                Flush()
            End If
        End Sub

        ''' <summary>
        ''' Writes UTF-16 little-endian text with a byte order mark and replaces any existing file;
        ''' the writer is closed even when serialization throws.
        ''' </summary>
        Public Overridable Sub Save(ByVal fileName As String)
            Dim writer As IO.StreamWriter = Nothing

            Try
                writer = New IO.StreamWriter(fileName, False, New Text.UnicodeEncoding(False, True))
                Save(writer)
            Finally
                If Not IsNothing(writer) Then
                    writer.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' The writer is not closed here, so the stream stays usable; Backup and CloneGraph rewind
        ''' it afterwards to read the XML back.
        ''' </summary>
        Public Overridable Sub Save(ByVal stream As IO.Stream)
            Dim writer As New IO.StreamWriter(stream, New Text.UnicodeEncoding(False, True))
            Save(writer)
        End Sub

        ''' <summary>
        ''' Only public read-write members not marked XmlIgnore are written, so for example Unit
        ''' appears through UnitName as its long name, while DataReal and the overrides are left
        ''' out.
        ''' </summary>
        Public Overridable Sub Save(ByVal writer As IO.TextWriter)
            Dim graphDetails As GraphDetails = Me.Details
            Dim XWriter As XmlTextWriter = New XmlTextWriter(writer)
            With XWriter
                .Indentation = 4
                .IndentChar = Chr(32)
                .Formatting = System.Xml.Formatting.Indented
            End With
            ' Uses the runtime type of the details so a subclass of GraphDetails writes its own
            ' members; Open builds its serializer the same way, which is what lets the file be
            ' read back.
            Dim serializer As XmlSerializer = New XmlSerializer(graphDetails.GetType(), graphDetails.XmlSerializationOverrides)
            serializer.Serialize(XWriter, graphDetails)
        End Sub

        ''' <summary>
        ''' StreamReader picks the encoding from the byte order mark, which matches the UTF-16
        ''' output of Save; the reader is closed in the Finally block.
        ''' </summary>
        Public Overridable Sub Open(ByVal fileName As String)
            Dim reader As IO.StreamReader = Nothing

            Try
                reader = New IO.StreamReader(fileName, True)
                Open(reader)
            Finally
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
            End Try
        End Sub

        ''' <summary>
        ''' Used by Restore and CloneGraph on in-memory copies, which must already be positioned at
        ''' the start of the XML.
        ''' </summary>
        Public Overridable Sub Open(ByVal stream As IO.Stream)
            Dim reader As New IO.StreamReader(stream, True)
            Open(reader)
        End Sub

        ''' <summary>
        ''' Deserializes into a separate object and copies it into the existing details rather than
        ''' swapping the object, because this graph's event hooks are attached to the existing one.
        ''' Copy sets each property in turn, so the handlers move the chart, rebuild the mode and
        ''' reread the sample times.
        ''' </summary>
        Public Overridable Sub Open(ByVal reader As IO.TextReader)
            Dim graphDetails As GraphDetails = Me.Details
            Dim loadedDetails As GraphDetails
            Dim XReader As XmlTextReader = New XmlTextReader(reader)
            ' External resources such as DTDs referenced by the document are not fetched while
            ' reading.
            XReader.XmlResolver = Nothing
            Dim serializer As XmlSerializer = New XmlSerializer(graphDetails.GetType(), graphDetails.XmlSerializationOverrides)
            ' Malformed or mismatched XML makes Deserialize throw an InvalidOperationException
            ' before Copy runs, so the current settings and data stay as they were.
            loadedDetails = DirectCast(serializer.Deserialize(XReader), GraphDetails)
            XReader.Close()
            ' Copy sets Dirty through the after-change handler; callers loading a saved graph
            ' clear it afterwards, as GraphFileInfo.Open and CloneGraph do.
            graphDetails.Copy(loadedDetails)
        End Sub
#End Region 'Load/Save Methods

#Region "Backing Up and Restoring"

        ''' <summary>
        ''' Each call replaces any earlier snapshot; the stream is rewound so Restore can read it
        ''' from the start.
        ''' </summary>
        Public Sub Backup()
            itsBackup = New IO.MemoryStream
            Save(itsBackup)
            itsBackup.Position = 0
        End Sub

        Public Function HasBackup() As Boolean
            Return Not IsNothing(itsBackup)
        End Function

        ''' <summary>
        ''' With no backup this does nothing. The current stream is handed to Open and a fresh copy
        ''' is kept as the backup, so Restore can be called again and again and reload the same
        ''' snapshot.
        ''' </summary>
        Public Sub Restore()
            If HasBackup() Then
                Dim memStream As IO.MemoryStream = itsBackup
                ' ToArray copies the whole buffer whatever the Position is, and a stream built on
                ' that array starts at position 0.
                itsBackup = New IO.MemoryStream(itsBackup.ToArray())
                Open(memStream)
            End If
        End Sub

#End Region 'Backing Up and Restoring

#Region "Cloning Methods"

        ''' <summary>
        ''' Returns the same copy as CloneGraph, typed as Object for ICloneable.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Return CloneGraph()
        End Function

        ''' <summary>
        ''' Copies through a save and load round trip, so only serialized settings and data are
        ''' copied; event subscribers, the backup, the AutoFlush setting and the file directory
        ''' start fresh. It creates a base APGraph unless a subclass overrides it.
        ''' </summary>
        Public Overridable Function CloneGraph() As APGraph
            Dim copy As New APGraph
            Dim memStream As New IO.MemoryStream()
            Save(memStream)
            memStream.Position = 0
            copy.Open(memStream)
            ' Loading into the copy goes through Copy and marks it Dirty, which is cleared because
            ' the copy has no unsaved edits of its own.
            copy.Dirty = False
            Return copy
        End Function

#End Region 'Cloning Methods

#Region "Event Hooking Functions"
        ''' <summary>
        ''' The same four handlers are added or removed, so each hook is matched by an unhook when
        ''' the ChartInfo is replaced; Nothing is ignored.
        ''' </summary>
        Private Sub Watch(ByVal info As ChartInfo, Optional ByVal monitor As Boolean = True)
            If IsNothing(info) Then Return

            With info
                If monitor Then
                    AddHandler .SupportXValuesChanged, AddressOf OnSupportXValuesChanged
                    AddHandler .HasAxisChanged, AddressOf OnHasAxisChanged
                    AddHandler .ChartChanged, AddressOf OnChartChanged
                    AddHandler .DateViewChanged, AddressOf OnChartDateViewChanged
                Else
                    RemoveHandler .SupportXValuesChanged, AddressOf OnSupportXValuesChanged
                    RemoveHandler .HasAxisChanged, AddressOf OnHasAxisChanged
                    RemoveHandler .ChartChanged, AddressOf OnChartChanged
                    RemoveHandler .DateViewChanged, AddressOf OnChartDateViewChanged
                End If
            End With
        End Sub

        ''' <summary>
        ''' Only monitoring does anything: the previous Samples table is unhooked inside
        ''' SetSampleTable when the next table is handed over.
        ''' </summary>
        Private Sub Watch(ByVal ds As DataSet, Optional ByVal monitor As Boolean = True)
            If IsNothing(ds) Then Return

            If monitor Then
                itsSampleTimes.SetSampleTable(ds.Tables(SAMPLES_TABLE))
            End If
        End Sub

        ''' <summary>
        ''' Hooks the details' own events and then cascades to its ChartData; the stepper and
        ''' labeler are hooked separately when they are assigned.
        ''' </summary>
        Private Sub Watch(ByVal graphDetails As GraphDetails, Optional ByVal monitor As Boolean = True)
            If IsNothing(graphDetails) Then Return

            With graphDetails
                If monitor Then
                    AddHandler .AfterPropertyChanged, AddressOf OnAfterDetailPropertyChanged
                    AddHandler .BeforePropertyChanged, AddressOf OnBeforeDetailPropertyChanged
                Else
                    RemoveHandler .AfterPropertyChanged, AddressOf OnAfterDetailPropertyChanged
                    RemoveHandler .BeforePropertyChanged, AddressOf OnBeforeDetailPropertyChanged
                End If

                Watch(.ChartData, monitor)
            End With
        End Sub

        ''' <summary>
        ''' At graph level these events only mark the graph Dirty; the active mode hooks the same
        ''' events separately to redraw labels and steps.
        ''' </summary>
        Private Sub Watch(ByVal stepper As APLabelStepper, Optional ByVal monitor As Boolean = True)
            If IsNothing(stepper) Then Return

            With stepper
                If monitor Then
                    AddHandler stepper.AmountChange, AddressOf OnLblSteperOrTimeLabelerChanged
                    AddHandler stepper.UnitChange, AddressOf OnLblSteperOrTimeLabelerChanged
                Else
                    RemoveHandler stepper.AmountChange, AddressOf OnLblSteperOrTimeLabelerChanged
                    RemoveHandler stepper.UnitChange, AddressOf OnLblSteperOrTimeLabelerChanged
                End If
            End With
        End Sub

        ''' <summary>
        ''' Label format changes mark the graph Dirty here; the redraw is done by the active mode's
        ''' own handler for the same events.
        ''' </summary>
        Private Sub Watch(ByVal labeler As APTimeLabeler, Optional ByVal monitor As Boolean = True)
            If IsNothing(labeler) Then Return

            With labeler
                If monitor Then
                    AddHandler labeler.FormatChange, AddressOf OnLblSteperOrTimeLabelerChanged
                    AddHandler labeler.FormatDetailChange, AddressOf OnLblSteperOrTimeLabelerChanged
                Else
                    RemoveHandler labeler.FormatChange, AddressOf OnLblSteperOrTimeLabelerChanged
                    RemoveHandler labeler.FormatDetailChange, AddressOf OnLblSteperOrTimeLabelerChanged
                End If
            End With
        End Sub
#End Region 'Event Hooking Functions

#Region "InformEventSubscribers"

        ''' <summary>
        ''' Each raiser passes Me as sender and is Overridable, so a subclass can act before or
        ''' after calling the base to raise the event.
        ''' </summary>
        Protected Overridable Sub OnLabelStepperChanged(ByVal e As EventArgs)
            RaiseEvent LabelStepperChanged(Me, e)
        End Sub

        Protected Overridable Sub OnTimeLabelerChanged(ByVal e As EventArgs)
            RaiseEvent TimeLabelerChanged(Me, e)
        End Sub

        Protected Overridable Sub OnCategoricalChanged(ByVal e As EventArgs)
            RaiseEvent CategoricalChanged(Me, e)
        End Sub

        Protected Overridable Sub OnModeChanged(ByVal e As EventArgs)
            RaiseEvent ModeChanged(Me, e)
        End Sub

        Protected Overridable Sub OnDirtyChanged(ByVal e As EventArgs)
            RaiseEvent DirtyChanged(Me, e)
        End Sub

        Protected Overridable Sub OnModelSpecificChanged(ByVal e As EventArgs)
            RaiseEvent ModelSpecificChanged(Me, e)
        End Sub

        ''' <summary>
        ''' Subscribers may set Cancel on the arguments; UpdateChart reads it back after this
        ''' returns.
        ''' </summary>
        Protected Overridable Sub OnBeforeChartUpdate(ByVal e As CancelEventArgs)
            RaiseEvent BeforeChartUpdate(Me, e)
        End Sub


        Protected Overridable Sub OnAfterChartUpdate(ByVal e As EventArgs)
            RaiseEvent AfterChartUpdate(Me, e)
        End Sub

#End Region 'InformEventSubscribers

#Region "EventSubscribers"
        ''' <summary>
        ''' SupportXValues affects Categorical only while the mode uses X values; in StatisticMode
        ''' Categorical stays True, so no event is raised there.
        ''' </summary>
        Private Sub OnSupportXValuesChanged(ByVal sender As Object, ByVal e As EventArgs)
            If itsMode.UseXValues Then
                OnCategoricalChanged(EventArgs.Empty)
            End If
        End Sub

        ''' <summary>
        ''' Recovers the requested mode when axis support changes. With Details.Mode Time, losing
        ''' the axis passes Time, which UpdateMode flips to StatisticMode; regaining it passes the
        ''' opposite of Statistic, Time, which is not flipped.
        ''' </summary>
        Private Sub OnHasAxisChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' The sender must implement IChart, otherwise the cast throws an InvalidCastException.
            Dim senderChart As IChart = DirectCast(sender, IChart) 'everything needed is in the IChart interface
            If Not senderChart.HasAxis Then
                UpdateMode(itsMode.ModeType)
            Else
                UpdateMode(GetOpposite(itsMode.ModeType))
            End If
        End Sub

        ''' <summary>
        ''' A replaced chart control can differ in axis support, so the mode is rebuilt from the
        ''' requested mode and the chart is redrawn.
        ''' </summary>
        Protected Overridable Sub OnChartChanged(ByVal sender As Object, ByVal e As ChartChangedEventArgs)
            UpdateMode(Details.Mode)
        End Sub

        Protected Overridable Sub OnChartDateViewChanged(ByVal sender As Object, ByVal e As EventArgs)
            'If DateView is -1 then need to verify that it is still a valid date view
            'i.e. it is a label so that it can still be shown
            'Property only works of samples are individual times (i.e. only one X-value label)
            Dim senderChart As IChart = DirectCast(sender, IChart) 'to insure that it works with the interface
            Dim needToUpdate As Boolean = False
            Dim index As Integer = -1
            'Get view/clocktime from chart
            If senderChart.ClockTime >= 0 AndAlso itsSampleTimes.Count > 0 Then
                'In-range view from chart, see if it is in list
                index = itsSampleTimes.IndexOf(senderChart.ClockTime)
                ' A negative clock time means all times and skips the check, and with no sample
                ' times any value passes; otherwise the value must equal a stored time exactly, so
                ' with times 1, 2.5 and 4 a value of 2.5 passes and 3 throws.
                If index = -1 Then
                    Throw New ArgumentException(String.Format("The clocktime value '{0}' must be a current sample time within the graph.", senderChart.ClockTime))
                End If
            End If

            'Update Chart so Labels are updated accordingly
            UpdateChart()
        End Sub

        ''' <summary>
        ''' Runs while the old value is still stored; an exception thrown here stops the change,
        ''' because SetValue stores the new value only after this event.
        ''' </summary>
        Protected Overridable Sub OnBeforeDetailPropertyChanged(ByVal sender As Object, ByVal e As ExPropertyChangedEventArgs)
            Dim graphDetails As GraphDetails = DirectCast(sender, GraphDetails)
            Select Case e.PropertyName
                Case "Data"
                    ' Adds any missing tables, columns, keys and the relation to the incoming
                    ' DataSet and throws on wrongly typed columns, so an unusable DataSet is never
                    ' stored.
                    EnsureCorrect(DirectCast(e.NewValue, DataSet))
                    ' The DataSet overload ignores a request to stop watching; the old Samples
                    ' table is unhooked when SetSampleTable receives the new one after the change.
                    Watch(graphDetails.Data, False)
                Case "ValueLabelMask"
                    ' Rewrites the formatted-ID column expression on the current data; samples
                    ' follow it through their Parent.FormattedID column. The default mask becomes
                    ' the expression ''+EntityName+':'+Statistic+''.
                    graphDetails.Data.Tables(ENTITY_STAT_TABLE).Columns(FORMATTED_ID).Expression = ValueLabelFormatter.GetAsExpression(CStr(e.NewValue))
                Case "ChartData"
                    ' The old ChartInfo, labeler or stepper is unhooked here because Details still
                    ' returns it until the change is stored.
                    Watch(graphDetails.ChartData, False)
                Case "TimeLabeler"
                    Watch(graphDetails.TimeLabeler, False)
                Case "LabelStepper"
                    Watch(graphDetails.LabelStepper, False)
            End Select
        End Sub

        Protected Overridable Sub OnAfterDetailPropertyChanged(ByVal sender As Object, ByVal e As ExPropertyChangedEventArgs)
            ' Any stored change sets Dirty, including changes to the DataReal flag.
            Dirty = True  'because a property of the graph/details has been changed
            Dim graphDetails As GraphDetails = DirectCast(sender, GraphDetails)
            Dim propName As String = e.PropertyName

            Select Case propName
                Case "Name", "UseNameAsTitle"
                    ' The title is copied only while UseNameAsTitle is True; switching it off
                    ' leaves the last title on the chart.
                    If graphDetails.UseNameAsTitle Then
                        graphDetails.ChartData.Title = graphDetails.Name
                    End If
                Case "TimeLabeler"
                    ' Binds the new labeler to this graph, hooks its events for Dirty tracking,
                    ' and raises TimeLabelerChanged so the mode moves its format handlers onto it.
                    graphDetails.TimeLabeler.Graph = Me
                    Watch(graphDetails.TimeLabeler)
                    OnTimeLabelerChanged(EventArgs.Empty)
                Case "LabelStepper"
                    ' Same steps as for the labeler: bind, hook for Dirty tracking, then notify
                    ' the mode so it rehooks its amount and unit handlers.
                    graphDetails.LabelStepper.Graph = Me
                    Watch(graphDetails.LabelStepper)
                    OnLabelStepperChanged(EventArgs.Empty)
                Case "Data"
                    ' Rereads the sample times from the new Samples table, and rebuilds the mode
                    ' because the old mode's DataView belongs to the previous table.
                    Watch(graphDetails.Data)
                    UpdateMode(graphDetails.Mode)
                Case "Mode"
                    ' The mode object is rebuilt before ModeChanged is raised, so subscribers
                    ' already see the new layout.
                    UpdateMode(graphDetails.Mode)
                    OnModeChanged(EventArgs.Empty)
                Case "ValueLabelMask"
                    ' A new mask counts as a data change, so the chart picks up the new labels
                    ' under the usual AutoFlush and BeginUpdate rules.
                    OnDataUpdate()
                Case "ScrollTimes"
                    ' On True the latest time is shown: with three times the index is 2, and with
                    ' none the index is -1, which shows all times.
                    If graphDetails.ScrollTimes Then
                        DisplaySamplesAtTime(itsSampleTimes.Count - 1)
                    Else
                        DisplaySamplesAtTime(-1)
                    End If
                Case "ChartData"
                    'ChartData should be Read-Only, but in case someone can replace it
                    'we must reset our watching of the chart
                    Watch(graphDetails.ChartData)
            End Select

        End Sub

        ''' <summary>
        ''' The stepper's amount and unit events and the labeler's format events all land here and
        ''' only set Dirty.
        ''' </summary>
        Protected Overridable Sub OnLblSteperOrTimeLabelerChanged(ByVal sender As Object, ByVal e As EventArgs)
            'APLabelStepper and OnTimeLabeler changed
            Dirty = True
        End Sub

#End Region 'EventSubscribers

#Region "Mode Methods"
        ''' <summary>
        ''' The old mode is detached first so its handlers on this graph, the stepper and the
        ''' labeler stop running once it is replaced.
        ''' </summary>
        Private Sub UpdateMode(ByVal newMode As GraphMode)
            If Not IsNothing(itsMode) Then
                itsMode.Detach()
                itsMode = Nothing
            End If

            'If the chart FX doesn't have an X-axis then we have to flip the mode
            'i.e. if we are in statistic mode we need to be in time mode to show
            'the samples
            Dim flipModes As Boolean = Not Details.ChartData.HasAxis()

            ' For example, a request for Statistic on a chart without an axis creates a TimeMode.
            If flipModes Then newMode = GetOpposite(newMode)

            Select Case newMode
                Case GraphMode.Statistic
                    itsMode = New StatisticMode(Me)
                Case GraphMode.Time
                    itsMode = New TimeMode(Me)
            End Select

            UpdateChart()
        End Sub

        ''' <summary>
        ''' Swaps Statistic and Time; UpdateMode and OnHasAxisChanged use it to flip the mode.
        ''' </summary>
        Private Function GetOpposite(ByVal currentMode As GraphMode) As GraphMode
            Select Case currentMode
                Case GraphMode.Statistic
                    Return GraphMode.Time
                Case GraphMode.Time
                    Return GraphMode.Statistic
            End Select
        End Function

        'The chart needs to be updated whenever there is a change to the chart/graph properties
        Private Sub UpdateChart()
            ' First brings the chart's time view in line with ViewIndividualTimes and the current
            ' sample times, then redraws through the mode unless the clock time was moved.
            Dim alreadyRefreshed As Boolean = False
            'See if we are changing between showing all statistics at one time
            'and displaying one time at a time
            If ViewIndividualTimes <> ChartData.HasSingleTime Then
                ' Individual times wanted while all are shown: with times 1, 2 and 3 the chart
                ' moves to 3; with no times nothing moves and the normal redraw below runs.
                If ViewIndividualTimes Then
                    If itsSampleTimes.Count > 0 Then
                        DisplaySamplesAtTime(itsSampleTimes.Count - 1)
                        alreadyRefreshed = True
                    End If
                Else
                    If ChartData.HasSingleTime Then
                        DisplaySamplesAtTime(-1)
                        alreadyRefreshed = True
                    End If
                End If
            Else
                ' A single-time view on a time that is no longer present, for example after its
                ' samples were deleted, moves to the latest time or, with none left, back to all
                ' times.
                If ChartData.HasSingleTime AndAlso itsSampleTimes.IndexOf(ChartData.ClockTime) < 0 Then
                    If itsSampleTimes.Count > 0 Then
                        DisplaySamplesAtTime(itsSampleTimes.Count - 1)
                    Else
                        DisplaySamplesAtTime(-1)
                    End If
                    ' After moving the clock time the direct redraw is skipped;
                    ' OnChartDateViewChanged calls UpdateChart when the chart reports the
                    ' date-view change.
                    alreadyRefreshed = True
                End If
            End If

            'Need to refresh the current modeData
            If Not alreadyRefreshed AndAlso Details.ChartData.HasChart Then
                ' On a thread other than the chart's, the whole method runs again through Invoke
                ' on the chart's thread, including the time-view checks above.
                If Not Details.ChartData.InvokeRequired Then
                    'Need to make sure you have expected scroll state before redisplaying
                    Dim args As New CancelEventArgs
                    OnBeforeChartUpdate(args)
                    If Not args.Cancel Then
                        ' The mode's data source, axis and legend changes are grouped between
                        ' BeginUpdate and EndUpdate on the chart.
                        Details.ChartData.BeginUpdate()
                        itsMode.UpdateChart()
                        Details.ChartData.EndUpdate()
                        OnAfterChartUpdate(EventArgs.Empty)
                    End If
                Else
                    Dim method As New MethodInvoker(AddressOf UpdateChart)
                    Details.ChartData.Invoke(method)
                End If
            End If
        End Sub

#End Region 'Mode Methods

#Region "Shared Methods"

        ''' <summary>
        ''' Turns a sample-time index into a clock time; -1 selects all times, and an index outside
        ''' the list throws from the SortedList key list.
        ''' </summary>
        Private Sub DisplaySamplesAtTime(ByVal index As Integer)
            Dim clockTime As Double = -1

            If index >= 0 Then
                clockTime = itsSampleTimes.Item(index)
            End If

            ChartData.ClockTime = clockTime
        End Sub

        ''' <summary>
        ''' Only adds what is missing, so running it again on a prepared DataSet changes nothing; a
        ''' column of the wrong type or a non-autoincrement ID column throws an ArgumentException.
        ''' </summary>
        Private Sub EnsureCorrect(ByVal ds As DataSet)
            'setup data tables if we do not have them or they aren't completely setup yet.  This way the
            'graph will work as is or if the text in the table needs update then it will work when it is read in.
            Dim entityStatTable As DataTable = ds.Tables(ENTITY_STAT_TABLE)
            Dim samplesTable As DataTable = ds.Tables(SAMPLES_TABLE)

            If IsNothing(entityStatTable) Then
                entityStatTable = ds.Tables.Add(ENTITY_STAT_TABLE)
            End If
            If IsNothing(samplesTable) Then
                samplesTable = ds.Tables.Add(SAMPLES_TABLE)
            End If

            With entityStatTable
                ' The ID is an Integer autoincrementing from 0 by ID_STEP_AMOUNT when the column
                ' is new; an existing ID column must already autoincrement.
                EnsureColumn(ENTITY_STAT_ID, entityStatTable, True, 0, ID_STEP_AMOUNT)
                EnsureColumn(ENTITY_NAME, GetType(String), entityStatTable)
                EnsureColumn(ENTITY_TYPE, GetType(String), entityStatTable)
                EnsureColumn(ENTITY_GROUP_NAME, GetType(String), entityStatTable)
                EnsureColumn(ENTITY_GROUP_TYPE, GetType(String), entityStatTable)
                EnsureColumn(STATISTIC_COLUMN, GetType(String), entityStatTable)
                ' The default expression is applied only when the column is new; an existing
                ' column keeps its own expression, which ValueLabelMask later replaces.
                EnsureColumn(FORMATTED_ID, GetType(String), entityStatTable, "EntityName + ':' + Statistic")
                ' Every entity statistic needs a distinct ID, which Rows.Find in
                ' Sample.EntityStatistic also relies on.
                .PrimaryKey = New DataColumn() {.Columns(ENTITY_STAT_ID)}
            End With

            With samplesTable
                ' When created here the Samples columns are ClockTime, EntityStatID, Sample and
                ' EntityStatFormatted, indexes 0 to 3, which the modes' crosstab column indexes
                ' assume.
                EnsureColumn(CLOCK_TIME, GetType(Double), samplesTable)
                EnsureColumn(ENTITY_STAT_ID, GetType(Integer), samplesTable)
                EnsureColumn(SAMPLE_VALUE, GetType(Double), samplesTable)
                ' The composite key allows one sample per statistic per clock time; adding a
                ' second row at time 2.5 for statistic 10000 throws a ConstraintException.
                .PrimaryKey = New DataColumn() {.Columns(CLOCK_TIME), _
                   .Columns(ENTITY_STAT_ID)}

                ' Checking by name keeps a repeated run from adding a second constraint, which
                ' would fail on the duplicate name.
                If Not .Constraints.Contains("EntityStatFK") Then
                    'make EntityStatId a foreign key to EntityStats
                    .Constraints.Add(New ForeignKeyConstraint _
                       ("EntityStatFK", entityStatTable.Columns(ENTITY_STAT_ID), .Columns(ENTITY_STAT_ID)))
                End If
                ' The relation is what lets the expression column below read the parent
                ' statistic's formatted ID.
                If Not .ParentRelations.Contains("SampleToEntityStat") Then
                    'use the data table relationship to link the entity stat to sample data (one to many)
                    .ParentRelations.Add(New DataRelation _
                       ("SampleToEntityStat", entityStatTable.Columns(ENTITY_STAT_ID), .Columns(ENTITY_STAT_ID)))
                End If
                ' Must come after the relation, because the Parent reference in the expression
                ' resolves through it; an existing column is kept as is.
                EnsureColumn(ENTITY_STAT_FORMATTED, GetType(String), samplesTable, "Parent." & FORMATTED_ID)
            End With

        End Sub

        ''' <summary>
        ''' Returns True only when the column was added. An existing column must already have the
        ''' given type, else an ArgumentException naming the ds parameter is thrown; the expression
        ''' is applied only to a new column.
        ''' </summary>
        Private Function EnsureColumn(ByVal column As String, ByVal columnType As Type, ByVal table As DataTable, Optional ByVal expression As String = "") As Boolean
            Dim added As Boolean = False

            With table
                If .Columns.Contains(column) Then
                    With .Columns(column)
                        If Not columnType.Equals(.DataType) Then
                            Throw New System.ArgumentException _
                               (String.Format("The '{0}' column in the '{1}' table for the graph's data must be of type '{2}.'", column, table.TableName, columnType.ToString()), "ds")
                        End If
                    End With
                Else
                    .Columns.Add(column, columnType)
                    added = True
                    'set data table column up to it's expression
                    If expression <> String.Empty Then
                        .Columns(column).Expression = expression
                    End If
                End If
            End With

            Return added
        End Function

        ''' <summary>
        ''' Always ensures an Integer column. A new column gets the autoincrement seed and step; an
        ''' existing one must already autoincrement, but its seed and step are not checked.
        ''' </summary>
        Private Function EnsureColumn(ByVal column As String, ByVal table As DataTable, _
                                    Optional ByVal autoincrement As Boolean = False, Optional ByVal autoSeed As Long = 0, _
                                    Optional ByVal autoStep As Long = 0, Optional ByVal expression As String = "") As Boolean
            Dim bool As Boolean

            bool = EnsureColumn(column, GetType(Integer), table, expression)
            If bool Then
                If autoincrement Then
                    With table.Columns(column)
                        .AutoIncrement = True
                        .AutoIncrementSeed = autoSeed
                        .AutoIncrementStep = autoStep
                    End With
                End If
            Else
                If autoincrement Then
                    If Not table.Columns(column).AutoIncrement Then
                        Throw New System.ArgumentException _
                           (String.Format("The '{0}' column in the '{1}' table must do autoincrementing", column, table.TableName), "ds")
                    End If
                End If
            End If

        End Function

#End Region 'Shared Methods

#Region "Nested Classes"

#Region "Nested Class representing Data Objects"

        ''' <summary>
        ''' Wraps one DataRow of the graph's data; typed properties in subclasses read and write
        ''' through the default indexer, and subclasses supply their primary key values.
        ''' </summary>
        Public MustInherit Class InternalGraphData
            Protected ReadOnly itsGraph As APGraph
            ''' <summary>
            ''' Protected Friend so the graph and its collections can reach the row directly.
            ''' </summary>
            Protected Friend itsDataRow As DataRow
            Private itsKeys() As Object

            ''' <summary>
            ''' GetKey returns the row's primary key values in key column order; UpdateKey writes
            ''' the same values into an array the caller already holds.
            ''' </summary>
            Public MustOverride Function GetKey() As Object()
            Public MustOverride Sub UpdateKey(ByRef keys() As Object)

            Protected Sub New(ByVal ownerGraph As APGraph, ByVal row As DataRow)
                itsGraph = ownerGraph
                itsDataRow = row
            End Sub

            ''' <summary>
            ''' Mirrors the owning graph's setting; it is not stored per row.
            ''' </summary>
            Public ReadOnly Property AutoFlush() As Boolean
                Get
                    Return itsGraph.AutoFlush
                End Get
            End Property

            Public ReadOnly Property Graph() As APGraph
                Get
                    Return itsGraph
                End Get
            End Property

            ''' <summary>
            ''' Reading maps DBNull to Nothing. Writing reports a change to the graph only while
            ''' the row is in a table, so values set on a row from NewSample or
            ''' NewEntityStatistic before it is added cause no redraw.
            ''' </summary>
            Protected Default Property InternalValue(ByVal name As String) As Object
                Get
                    Dim value As Object = itsDataRow(name)

                    If TypeOf value Is DBNull Then
                        value = Nothing
                    End If

                    Return value
                End Get
                Set(ByVal Value As Object)
                    itsDataRow(name) = Value

                    If itsDataRow.RowState <> DataRowState.Detached Then
                        itsGraph.OnDataUpdate()
                    End If
                End Set
            End Property
        End Class

#End Region 'Nested Class representing Data Objects

#Region "Nested Classes representing an Entity Statistic"
        ''' <summary>
        ''' One row of the EntityStatistics table: entity and group names and types plus the
        ''' statistic name, identified by an autoincremented ID.
        ''' </summary>
        Public Class EntityStatistic
            Inherits InternalGraphData

            Protected Friend Sub New(ByVal ownerGraph As APGraph, ByVal row As DataRow)
                MyBase.New(ownerGraph, row)
            End Sub

            Public Property Name() As String
                Get
                    ' An unset column reads as Nothing, since the indexer maps DBNull to Nothing;
                    ' rows from NewEntityStatistic start with empty text instead.
                    Return CStr(Me(ENTITY_NAME))
                End Get
                Set(ByVal Value As String)
                    Me(ENTITY_NAME) = Value
                End Set
            End Property

            Public Property Type() As String
                Get
                    Return CStr(Me(ENTITY_TYPE))
                End Get
                Set(ByVal Value As String)
                    Me(ENTITY_TYPE) = Value
                End Set
            End Property

            Public Property GroupName() As String
                Get
                    Return CStr(Me(ENTITY_GROUP_NAME))
                End Get
                Set(ByVal Value As String)
                    Me(ENTITY_GROUP_NAME) = Value
                End Set
            End Property

            Public Property GroupType() As String
                Get
                    Return CStr(Me(ENTITY_GROUP_TYPE))
                End Get
                Set(ByVal Value As String)
                    Me(ENTITY_GROUP_TYPE) = Value
                End Set
            End Property

            Public Property Statistic() As String
                Get
                    Return CStr(Me(STATISTIC_COLUMN))
                End Get
                Set(ByVal Value As String)
                    Me(STATISTIC_COLUMN) = Value
                End Set
            End Property

            ''' <summary>
            ''' Read-only to outside callers; only the Protected Friend EntityStatID can write the
            ''' ID.
            ''' </summary>
            Public ReadOnly Property ID() As Integer
                Get
                    Return EntityStatID
                End Get
            End Property

            ''' <summary>
            ''' Computed by the column expression built from ValueLabelMask, so it changes whenever
            ''' the mask does and cannot be set.
            ''' </summary>
            Public ReadOnly Property FormattedID() As String
                Get
                    Return CStr(Me(FORMATTED_ID))
                End Get
            End Property

            Protected Friend Property EntityStatID() As Integer
                Get
                    Return CInt(Me(ENTITY_STAT_ID))
                End Get
                Set(ByVal Value As Integer)
                    Me(ENTITY_STAT_ID) = Value
                End Set
            End Property

            ''' <summary>
            ''' One element, matching the single-column primary key of EntityStatistics.
            ''' </summary>
            Public Overrides Function GetKey() As Object()
                Dim key(0) As Object
                key(0) = itsDataRow(ENTITY_STAT_ID)
                Return key
            End Function

            ''' <summary>
            ''' The array passed in must already have at least one element.
            ''' </summary>
            Public Overrides Sub UpdateKey(ByRef keys() As Object)
                keys(0) = itsDataRow(ENTITY_STAT_ID)
            End Sub

            ''' <summary>
            ''' Fills the five text columns from a complete statistic group. And binds tighter than
            ''' Or and both sides are evaluated, so the first test reads IsTrackAll() Or
            ''' (IsTrackingMultipleEntities() And EntityType Is FACTORY).
            ''' </summary>
            Public Sub CopyFrom(ByVal stat As Common.APStatisticGroup)
                If Not stat.IsComplete() Then
                    Throw New System.ArgumentException("Statistic groups must be complete.", "stat")
                End If

                Dim eName As String = String.Empty
                Dim gName As String
                Dim gType As String
                ' The group defaults to FACTORY's names and is replaced only in the
                ' multiple-entities branch.
                gName = Common.APEntityType.FACTORY.LongName
                gType = Common.APEntityType.FACTORY.ShortName

                If stat.IsTrackAll() Or stat.IsTrackingMultipleEntities() And stat.EntityType Is Common.APEntityType.FACTORY Then
                    ' For an absolute entity type whose short name is X, the name becomes "All X".
                    eName = String.Format("All {0}", stat.AbsoluteEntityType.ShortName())
                ElseIf stat.IsTrackingMultipleEntities() Then
                    gName = stat.EntityName()
                    gType = stat.EntityType.ShortName()
                    ' The name is the group type's short name, a space, and the related entity's
                    ' short name, while the group comes from the tracked entity.
                    eName = String.Format("{0} {1}", gType, stat.RelatedEntity.ShortName())
                ElseIf stat.EntityType Is Common.APEntityType.FACTORY Then
                    eName = Common.APEntityType.FACTORY.LongName()
                Else
                    eName = stat.EntityName
                End If

                ' Each setter goes through the indexer, so on a row already in a table each of
                ' these five assignments triggers OnDataUpdate, and with AutoFlush on and no
                ' BeginUpdate each one can redraw the chart.
                Name = eName
                GroupName = gName
                GroupType = gType
                Type = stat.AbsoluteEntityType.ShortName()
                Statistic = stat.Statistic.ShortName()
            End Sub

            ''' <summary>
            ''' Shadows hides Object.Equals rather than overriding it, so calls made through an
            ''' Object reference, as collections make, still compare references. An argument of
            ''' another type throws an InvalidCastException.
            ''' </summary>
            Public Shadows Function Equals(ByVal obj As Object) As Boolean
                Return Equals(DirectCast(obj, EntityStatistic))
            End Function

            ''' <summary>
            ''' The same ID means equal; otherwise group type, group name and type must match. A
            ''' Nothing argument raises a NullReferenceException when its ID is read.
            ''' </summary>
            Public Shadows Function Equals(ByVal entityStat As EntityStatistic) As Boolean
                Dim areEqual As Boolean = False

                If entityStat.ID = ID Then
                    areEqual = True
                Else
                    areEqual = True
                    areEqual = areEqual AndAlso GroupType = entityStat.GroupType
                    areEqual = areEqual AndAlso GroupName = entityStat.GroupName
                    areEqual = areEqual AndAlso Type = entityStat.Type
                    ' The name is compared only when Type differs from FACTORY's long name,
                    ' compared case-insensitively; the Statistic column is never compared.
                    If areEqual AndAlso String.Compare(Common.APEntityType.FACTORY.LongName(), Type(), True) <> 0 Then
                        areEqual = areEqual AndAlso Name = entityStat.Name
                    End If
                End If

                Return areEqual
            End Function

        End Class
#End Region 'Nested Class repedsenting an Entity Statistic

#Region "Nested Classes reperesenting a Sample"
        ''' <summary>
        ''' One row of the Samples table: a clock time in days, the owning statistic's ID and the
        ''' sampled value.
        ''' </summary>
        Public Class Sample
            Inherits InternalGraphData
            ''' <summary>
            ''' Cached wrapper for the parent statistic, reused while the row's statistic ID stays
            ''' the same.
            ''' </summary>
            Private itsEntityStat As EntityStatistic

            Protected Friend Sub New(ByVal ownerGraph As APGraph, ByVal row As DataRow)
                MyBase.New(ownerGraph, row)
            End Sub

            Public Property ClockTimeSpan() As TimeSpan
                Get
                    ' The clock time is in days, so 1.5 becomes one day and twelve hours,
                    ' converted through ticks.
                    Dim span As New TimeSpan(CLng(ClockTime * TimeSpan.TicksPerDay))
                    Return span
                End Get
                Set(ByVal Value As TimeSpan)
                    ' Converts to days; the ClockTime setter then rounds to SAMPLE_TIME_PRECISION
                    ' decimals.
                    ClockTime = Value.TotalDays
                End Set
            End Property

            ''' <summary>
            ''' SampleTimesCollection and the row filters match clock times as exact Doubles, so
            ''' rounding to ten decimals makes times computed in different ways share one key: 0.1 +
            ''' 0.2 is stored as 0.3. An unset clock time reads as 0.
            ''' </summary>
            Public Property ClockTime() As Double
                Get
                    Return CDbl(Me(CLOCK_TIME))
                End Get
                Set(ByVal Value As Double)
                    'want a set level of sample time precision
                    Me(CLOCK_TIME) = Math.Round(Value, SAMPLE_TIME_PRECISION)
                End Set
            End Property

            Public Property Value() As Double
                Get
                    Return CDbl(Me(SAMPLE_VALUE))
                End Get
                Set(ByVal Value As Double)
                    Me(SAMPLE_VALUE) = Value
                End Set
            End Property

            ''' <summary>
            ''' Setting stores only the statistic's ID, and that ID must exist in EntityStatistics
            ''' when the row is added, because of the foreign key constraint.
            ''' </summary>
            Public Property EntityStatistic() As EntityStatistic
                Get
                    'this is going to be pretty slow, but functional until I can think
                    'of a better way
                    Dim statID As Integer = CInt(Me(ENTITY_STAT_ID))

                    If itsEntityStat Is Nothing OrElse itsEntityStat.ID <> statID Then
                        ' Rows.Find searches by the EntityStatistics primary key, the ID; a new
                        ' wrapper is built only when the cached one is missing or has another ID.
                        itsEntityStat = New EntityStatistic(itsGraph, itsDataRow.Table.DataSet.Tables(ENTITY_STAT_TABLE).Rows.Find(statID))
                    End If

                    Return itsEntityStat
                End Get
                Set(ByVal Value As EntityStatistic)
                    Me(ENTITY_STAT_ID) = Value.ID
                End Set
            End Property

            ''' <summary>
            ''' Filled by the Parent.FormattedID expression column, so it follows the parent
            ''' statistic's formatted ID.
            ''' </summary>
            Public ReadOnly Property FormattedEntityStat() As String
                Get
                    Return CStr(Me(ENTITY_STAT_FORMATTED))
                End Get
            End Property

            ''' <summary>
            ''' Two elements in primary key order: ClockTime, then EntityStatID.
            ''' </summary>
            Public Overrides Function GetKey() As Object()
                Dim key(1) As Object
                With itsDataRow
                    key(0) = .Item(CLOCK_TIME)
                    key(1) = .Item(ENTITY_STAT_ID)
                End With

                Return key
            End Function

            ''' <summary>
            ''' The array passed in must already have at least two elements.
            ''' </summary>
            Public Overrides Sub UpdateKey(ByRef keys() As Object)
                With itsDataRow
                    keys(0) = .Item(CLOCK_TIME)
                    keys(1) = .Item(ENTITY_STAT_ID)
                End With
            End Sub

        End Class
#End Region 'Nested Class representing a Sample

#Region "Nested Class representing a Collection of Sample Times"
        ''' <summary>
        ''' A read-only, ascending view of the distinct clock times in the Samples table, kept
        ''' current from the table's events rather than by rescanning it.
        ''' </summary>
        Public Class SampleTimesCollection
            Implements IList

            Protected ReadOnly itsGraph As APGraph
            ''' <summary>
            ''' Maps each distinct clock time to the number of sample rows at that time.
            ''' </summary>
            Private ReadOnly itsSampleTimes As New SortedList()
            ''' <summary>
            ''' Maps each gap between neighbouring distinct times to how many neighbouring pairs
            ''' have that gap.
            ''' </summary>
            Private ReadOnly itsIntervals As New SortedList()
            ''' <summary>
            ''' The table whose events are currently hooked; replaced through SetSampleTable.
            ''' </summary>
            Private itsSamplesTable As DataTable

            Protected Friend Sub New(ByVal graph As APGraph)
                itsGraph = graph
            End Sub

            ''' <summary>
            ''' Counts distinct times, not rows: three statistics sampled at two times give 2.
            ''' </summary>
            Public ReadOnly Property Count() As Integer Implements ICollection.Count
                Get
                    Return itsSampleTimes.Count
                End Get
            End Property

            ''' <summary>
            ''' The number of sample rows at exactly this time, or 0 when the time is absent.
            ''' </summary>
            Public ReadOnly Property Count(ByVal clockTime As Double) As Integer
                Get
                    Dim timeCount As Integer = 0
                    With itsSampleTimes
                        If .ContainsKey(clockTime) Then
                            timeCount = DirectCast(.Item(clockTime), Integer)
                        End If
                    End With
                    Return timeCount
                End Get
            End Property

            ''' <summary>
            ''' Times 0, 1 and 2 give one gap and so True; 0, 1 and 3 give two and so False. Gaps
            ''' are compared as exact Double keys.
            ''' </summary>
            Public ReadOnly Property ConstantIntervals() As Boolean
                Get
                    Dim intervalCount As Integer = itsIntervals.Count

                    If intervalCount = 0 OrElse intervalCount = 1 Then
                        Return True   '0 or 1 interval is constant
                    End If

                    Return False
                End Get
            End Property

            ''' <summary>
            ''' The smallest gap, the first key of the sorted list: times 0, 1 and 3 give 1; fewer
            ''' than two times give 0.
            ''' </summary>
            Public ReadOnly Property Interval() As Double
                Get
                    Dim intervalValue As Double = 0
                    If itsIntervals.Count > 0 Then
                        intervalValue = DirectCast(itsIntervals.GetKeyList()(0), Double)
                    End If

                    Return intervalValue
                End Get
            End Property

            Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
                Get
                    Return itsSampleTimes.IsSynchronized
                End Get
            End Property

            Public ReadOnly Property IsFixedSize() As Boolean Implements IList.IsFixedSize
                Get
                    Return itsSampleTimes.IsFixedSize
                End Get
            End Property

            ''' <summary>
            ''' Always True because every IList edit method throws; the content changes only through
            ''' the Samples table.
            ''' </summary>
            Public ReadOnly Property IsReadOnly() As Boolean Implements IList.IsReadOnly
                Get
                    Return True
                End Get
            End Property

            Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
                Get
                    Return itsSampleTimes.SyncRoot
                End Get
            End Property

            ''' <summary>
            ''' Times by ascending index; an index outside the list throws from the key list.
            ''' </summary>
            Public ReadOnly Property Item(ByVal index As Integer) As Double
                Get
                    Return DirectCast(itsSampleTimes.GetKeyList()(index), Double)
                End Get
            End Property

            Private Sub ClearTimes()
                itsSampleTimes.Clear()
                itsIntervals.Clear()
            End Sub

            ''' <summary>
            ''' A time already present only has its count raised. A new time with neighbours
            ''' replaces the gap between them with two: with times 0 and 2 and gaps {2:1}, adding 1
            ''' gives gaps {1:2}.
            ''' </summary>
            Private Sub AddTime(ByVal clockTime As Double)
                Dim index As Integer = IndexOf(clockTime)
                Dim lastIndex As Integer
                Dim next_ As Double = 0
                Dim prev As Double = 0

                ' The time is counted first so IndexOf can find its position among its neighbours
                ' below.
                AddValue(clockTime, itsSampleTimes)
                lastIndex = Count
                If index = -1 And lastIndex > 1 Then
                    index = IndexOf(clockTime)
                    If index > 0 Then
                        prev = clockTime - Item(index - 1)
                    End If

                    If index < lastIndex - 1 Then
                        next_ = Item(index + 1) - clockTime
                    End If

                    If next_ > 0 AndAlso prev > 0 Then
                        ' The new time splits the gap between its neighbours into two; that gap is
                        ' removed only when both neighbours exist.
                        RemoveValue(next_ + prev, itsIntervals)
                    End If

                    If next_ > 0 Then
                        AddValue(next_, itsIntervals)
                    End If

                    If prev > 0 Then
                        AddValue(prev, itsIntervals)
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Reverses AddTime: removing 1 from times 0, 1 and 2 takes the two gaps of 1 away and
            ''' adds back a gap of 2.
            ''' </summary>
            Private Sub RemoveTime(ByVal clockTime As Double)
                Dim timeCount As Integer = Count(clockTime)
                Dim index As Integer
                Dim lastIndex As Integer = Count
                Dim next_ As Double = 0
                Dim prev As Double = 0

                ' Gaps change only when the last row at this time leaves and at least one other
                ' time remains; they are computed before the time's key is removed, because
                ' IndexOf and the neighbours depend on it.
                If timeCount = 1 And lastIndex > 1 Then
                    index = IndexOf(clockTime)
                    If index > 0 Then
                        prev = clockTime - Item(index - 1)
                    End If

                    If index < lastIndex - 1 Then
                        next_ = Item(index + 1) - clockTime
                    End If

                    If next_ > 0 Then
                        RemoveValue(next_, itsIntervals)
                    End If

                    If prev > 0 Then
                        RemoveValue(prev, itsIntervals)
                    End If

                    If next_ > 0 AndAlso prev > 0 Then
                        AddValue(next_ + prev, itsIntervals)
                    End If
                End If

                ' Lowers the count for this time; the key goes once the count reaches zero.
                RemoveValue(clockTime, itsSampleTimes)
            End Sub

            ''' <summary>
            ''' Treats the SortedList as a multiset: a new key starts at 1 and an existing one goes
            ''' up by 1.
            ''' </summary>
            Private Shared Sub AddValue(ByVal value As Double, ByVal list As SortedList)
                Dim valueCount As Integer

                With list
                    If .ContainsKey(value) Then
                        valueCount = DirectCast(.Item(value), Integer)
                        .Item(value) = valueCount + 1
                    Else
                        .Add(value, 1)
                    End If
                End With
            End Sub

            ''' <summary>
            ''' An absent value is ignored; a count that reaches zero removes the key.
            ''' </summary>
            Private Shared Sub RemoveValue(ByVal value As Double, ByVal list As SortedList)
                Dim valueCount As Integer

                With list
                    If .ContainsKey(value) Then
                        valueCount = DirectCast(.Item(value), Integer) - 1
                        If valueCount > 0 Then
                            .Item(value) = valueCount
                        Else
                            .Remove(value)
                        End If
                    End If
                End With
            End Sub

            Public Function Contains(ByVal value As Double) As Boolean
                Return itsSampleTimes.ContainsKey(value)
            End Function

            ''' <summary>
            ''' The TimeSpan is converted to days and must match a stored time exactly, including
            ''' its rounding to ten decimals.
            ''' </summary>
            Public Function Contains(ByVal value As TimeSpan) As Boolean
                Return itsSampleTimes.ContainsKey(value.TotalDays())
            End Function

            Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements ICollection.CopyTo
                itsSampleTimes.Keys.CopyTo(array, index)
            End Sub

            ''' <summary>
            ''' The enumerator reads by index from this live collection.
            ''' </summary>
            Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
                Return New SampleEnumerator(Me)
            End Function

            Public Function IndexOf(ByVal value As Double) As Integer
                Return itsSampleTimes.IndexOfKey(value)
            End Function

            Public Function IndexOf(ByVal value As TimeSpan) As Integer
                Return itsSampleTimes.IndexOfKey(value.TotalDays())
            End Function

            ''' <summary>
            ''' The stored time is in days, so 2.5 gives two days and twelve hours.
            ''' </summary>
            Public Function GetAsTimeSpan(ByVal index As Integer) As TimeSpan
                Dim days As Double = Item(index)
                Dim ticks As Long = CLng(days * TimeSpan.TicksPerDay)
                Dim span As New TimeSpan(ticks)
                Return span
            End Function

            ''' <summary>
            ''' Returns the index of the first time at or after the value, or -1 when the list is
            ''' empty or every time is smaller. With times 1, 3 and 5, a value of 4 gives 2 and a
            ''' value of 6 gives -1.
            ''' </summary>
            Public Function ClosestIndex(ByVal value As Double) As Integer
                Dim bottom As Integer = 0
                Dim top As Integer = Count() - 1
                Dim currTime As Double
                Dim index As Integer = 0
                Dim result As Integer = -1

                If top >= 0 Then
                    If Item(0) >= value Then
                        result = 0
                    ElseIf Item(top) > value Then
                        Do
                            ' CInt rounds halves to even, so (0 + 1) / 2 gives 0 and (1 + 2) / 2
                            ' gives 2; either way the midpoint stays within bottom and top.
                            index = CInt((top + bottom) / 2)
                            currTime = Item(index)
                            If currTime < value Then
                                bottom = index + 1
                            ElseIf currTime > value Then
                                top = index - 1
                            Else
                                result = index
                            End If
                        Loop While result = -1 AndAlso top >= bottom
                        ' With no exact match, top + 1 is the index of the first time greater than
                        ' the value.
                        If result = -1 Then
                            result = top + 1
                        End If
                    ElseIf Item(top) = value Then
                        result = top
                    End If
                End If

                Return result

            End Function

            ''' <summary>
            ''' Clears the counts, unhooks the old table, counts every row of the new table and only
            ''' then hooks it, so the initial counting is not repeated by row events.
            ''' </summary>
            Friend Sub SetSampleTable(ByVal table As DataTable)
                ClearTimes()
                Watch(itsSamplesTable, False)

                Dim time As Double
                For Each row As DataRow In table.Rows
                    time = DirectCast(row(CLOCK_TIME), Double)
                    AddTime(time)
                Next

                itsSamplesTable = table
                Watch(itsSamplesTable)
            End Sub

            ''' <summary>
            ''' Hooks or unhooks the three table events that keep the counts current; Nothing is
            ''' ignored.
            ''' </summary>
            Private Sub Watch(ByVal table As DataTable, Optional ByVal monitor As Boolean = True)
                If IsNothing(table) Then Return

                With table
                    If monitor Then
                        AddHandler .ColumnChanging, AddressOf OnColumnChanging
                        AddHandler .RowChanging, AddressOf OnRowChanging
                        AddHandler .RowDeleting, AddressOf OnRowDeleting
                    Else
                        RemoveHandler .ColumnChanging, AddressOf OnColumnChanging
                        RemoveHandler .RowChanging, AddressOf OnRowChanging
                        RemoveHandler .RowDeleting, AddressOf OnRowDeleting
                    End If
                End With
            End Sub

            Private Sub OnColumnChanging(ByVal sender As Object, ByVal args As DataColumnChangeEventArgs)
                ' Only rows already in the table are tracked; a detached row's time is counted
                ' when the row is added. Moving a row from time 2 to 3 removes one count at 2 and
                ' adds one at 3.
                If args.Column.ColumnName = CLOCK_TIME AndAlso args.Row.RowState <> DataRowState.Detached Then
                    Dim oldValue As Double = DirectCast(args.Row(CLOCK_TIME), Double)
                    Dim newValue As Double = DirectCast(args.ProposedValue, Double)

                    If oldValue <> newValue Then
                        RemoveTime(oldValue)
                        AddTime(newValue)
                    End If
                End If
            End Sub

            Private Sub OnRowChanging(ByVal sender As Object, ByVal args As DataRowChangeEventArgs)
                ' RowChanging with the Add action runs before the new row joins the table, and its
                ' clock time is counted then.
                If args.Action = DataRowAction.Add Then
                    Dim clockTime As Double = DirectCast(args.Row(CLOCK_TIME), Double)
                    AddTime(clockTime)
                End If
            End Sub

            Private Sub OnRowDeleting(ByVal sender As Object, ByVal args As DataRowChangeEventArgs)
                ' The deleting row still holds its values, so its clock time can be read and
                ' removed from the counts.
                If args.Action = DataRowAction.Delete Then
                    Dim clockTime As Double = DirectCast(args.Row(CLOCK_TIME), Double)
                    RemoveTime(clockTime)
                End If
            End Sub

            ''' <summary>
            ''' The IList edit members are implemented privately and all throw
            ''' NotSupportedException.
            ''' </summary>
            Private Function Add(ByVal value As Object) As Integer Implements IList.Add
                Throw New System.NotSupportedException()
            End Function

            Private Sub Clear() Implements IList.Clear
                Throw New System.NotSupportedException()
            End Sub

            ''' <summary>
            ''' The value is cast to Double, so any other type throws an InvalidCastException.
            ''' </summary>
            Private Function Contains(ByVal value As Object) As Boolean Implements IList.Contains
                Return Contains(DirectCast(value, Double))
            End Function

            Private Function IndexOf(ByVal value As Object) As Integer Implements IList.IndexOf
                Return IndexOf(DirectCast(value, Double))
            End Function

            Private Sub Insert(ByVal index As Integer, ByVal value As Object) Implements IList.Insert
                Throw New System.NotSupportedException()
            End Sub

            Private Property IListItem(ByVal index As Integer) As Object Implements IList.Item
                Get
                    ' Returns the time at the index as a boxed Double; setting throws.
                    Return Me.Item(index)
                End Get
                Set(ByVal Value As Object)
                    Throw New System.NotSupportedException()
                End Set
            End Property

            Private Sub Remove(ByVal value As Object) Implements IList.Remove
                Throw New System.NotSupportedException()
            End Sub

            Private Sub RemoveAt(ByVal index As Integer) Implements IList.RemoveAt
                Throw New System.NotSupportedException()
            End Sub

            ''' <summary>
            ''' Starts before the first time; Current throws if read before MoveNext or after
            ''' MoveNext has returned False.
            ''' </summary>
            Private Class SampleEnumerator
                Implements IEnumerator

                Private itsSamples As SampleTimesCollection
                Private itsCurrentIndex As Integer = -1

                Public Sub New(ByVal samples As SampleTimesCollection)
                    itsSamples = samples
                End Sub

                Public ReadOnly Property Current() As Object Implements IEnumerator.Current
                    Get
                        Return itsSamples.Item(itsCurrentIndex)
                    End Get
                End Property

                Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                    itsCurrentIndex = itsCurrentIndex + 1
                    Return itsCurrentIndex <= itsSamples.Count - 1
                End Function

                Public Sub Reset() Implements IEnumerator.Reset
                    itsCurrentIndex = -1
                End Sub
            End Class
        End Class
#End Region 'Nested Class representing a collection of sample times

#End Region 'Nested Classes
#End Region 'Methods

#Region "Variables"
        Private itsFile As GraphFileInfo
        Private itsDetails As GraphDetails
        Private itsDetailsType As Type
        ''' <summary>
        ''' The snapshot written by Backup; it stays Nothing until the first Backup call.
        ''' </summary>
        Private itsBackup As IO.MemoryStream
        Private itsSampleView As DataView
        Private itsSampleTimes As SampleTimesCollection
        Private itsEntityStats As EntityStatisticCollection
        Private itsSamples As SampleCollection
        ''' <summary>
        ''' Starts on, so each data change on a row already in a table redraws the chart at once
        ''' unless BeginUpdate is in effect.
        ''' </summary>
        Private itsAutoFlushFlag As Boolean = True
        ''' <summary>
        ''' Set by OnDataUpdate and cleared by Flush.
        ''' </summary>
        Private itsHasUpdateFlag As Boolean = False
        ''' <summary>
        ''' Set by BeginUpdate and cleared by EndUpdate.
        ''' </summary>
        Private itsSuppressUpdateFlag As Boolean = False
        ''' <summary>
        ''' The mode object in use, TimeMode or StatisticMode; it is detached and replaced by
        ''' UpdateMode.
        ''' </summary>
        Private itsMode As InternalMode
        Private itsDirtyFlag As Boolean = False
#End Region 'Variables

#Region "Members"

        ''' <summary>
        ''' Decimal places kept for clock times by Sample.ClockTime and by the row filter's number
        ''' format.
        ''' </summary>
        Public Const SAMPLE_TIME_PRECISION As Integer = 10
        Public Const SAMPLE_TIME_MAX As Integer = 3000

#End Region 'Members

#Region "Class Members"
        ''' <summary>
        ''' Default file extension used by Extension and so by GraphFileInfo file names.
        ''' </summary>
        Public Shared ReadOnly GRAPH_EXT As String = "apg"

        ''' <summary>
        ''' These names are the tables and columns of the graph's DataSet, including DataSets read
        ''' from saved graphs, and ValueLabelFormatter builds its keywords from the column names.
        ''' </summary>
        Private Shared ReadOnly ENTITY_STAT_TABLE As String = "EntityStatistics"
        Private Shared ReadOnly ENTITY_STAT_ID As String = "EntityStatID"
        Private Shared ReadOnly ENTITY_NAME As String = "EntityName"
        Private Shared ReadOnly ENTITY_TYPE As String = "EntityType"
        Private Shared ReadOnly ENTITY_GROUP_NAME As String = "GroupName"
        Private Shared ReadOnly ENTITY_GROUP_TYPE As String = "GroupType"
        Private Shared ReadOnly STATISTIC_COLUMN As String = "Statistic"
        Private Shared ReadOnly FORMATTED_ID As String = "FormattedID"

        Private Shared ReadOnly SAMPLES_TABLE As String = "Samples"
        Private Shared ReadOnly CLOCK_TIME As String = "ClockTime"
        Private Shared ReadOnly SAMPLE_VALUE As String = "Sample"
        Private Shared ReadOnly ENTITY_STAT_FORMATTED As String = "EntityStatFormatted"

        ''' <summary>
        ''' The step between autoincremented entity statistic IDs.
        ''' </summary>
        Private Shared ReadOnly ID_STEP_AMOUNT As Integer = 10000

#End Region 'Class Members

#Region "Nested Structures"

#Region "Internal Mode Classes"

#Region "Base object for handling graph modes"
        ''' <summary>
        ''' Shared machinery for a chart layout: subclasses choose the sort order, which Samples
        ''' columns become rows and column headings, and how the X axis and series legend are
        ''' labelled.
        ''' </summary>
        Private MustInherit Class InternalMode
            ''' <summary>
            ''' Remember the labeler and stepper actually hooked, so they can be unhooked after the
            ''' graph already refers to their replacements.
            ''' </summary>
            Private itsWatchingTimeLabeler As APTimeLabeler
            Private itsWatchingLabelStepper As APLabelStepper
            ''' <summary>
            ''' A view over the Samples table of the DataSet current at construction, so a new
            ''' DataSet needs a new mode object.
            ''' </summary>
            Private ReadOnly itsSamplesView As DataView
            Protected ReadOnly itsGraph As APGraph

            Public MustOverride ReadOnly Property SortColumn() As String
            Public MustOverride ReadOnly Property HeaderColumn() As Integer
            Public MustOverride ReadOnly Property RowColumn() As Integer
            Public MustOverride ReadOnly Property UseXValues() As Boolean
            Public MustOverride ReadOnly Property ModeType() As GraphMode

            Protected MustOverride Function ConfigureXAxis(ByVal xAxis As IAxis, ByVal chart As IChart) As Boolean
            Protected MustOverride Function ConfigureSeriesLegend(ByVal seriesLegend As System.Collections.IList, ByVal chart As IChart) As Boolean

            ''' <summary>
            ''' Hooks the graph's events and the current stepper and labeler; Detach must run before
            ''' the object is dropped, or these handlers keep running.
            ''' </summary>
            Protected Sub New(ByVal ownerGraph As APGraph)
                itsGraph = ownerGraph
                itsSamplesView = New DataView(ownerGraph.Details.Data.Tables(SAMPLES_TABLE))
                Watch(itsGraph)
                Watch(itsGraph.LabelStepper)
                Watch(itsGraph.TimeLabeler)
            End Sub

#Region "Properties"
            ''' <summary>
            ''' A single-time view filters to that time; an all-times view whose last sample lies
            ''' beyond the run length is cut to the run length; otherwise there is no filter. With
            ''' RunLength 7 and a last time of 9 the filter is "ClockTime &lt;= 7".
            ''' </summary>
            Public Overridable ReadOnly Property RowFilter() As String
                Get
                    Dim info As ChartInfo
                    Dim clockTime As Double
                    Dim column As String
                    Dim comparison As String
                    Dim filter As String = String.Empty
                    info = itsGraph.ChartData
                    column = CLOCK_TIME
                    comparison = "="
                    clockTime = -1
                    Dim mask As StringBuilder

                    If info.HasSingleTime Then
                        clockTime = info.ClockTime
                    ElseIf itsGraph.SampleTimes.Count > 0 Then
                        Dim lastTime As Double = itsGraph.SampleTimes.Item(itsGraph.SampleTimes.Count - 1)
                        If lastTime > info.RunLength Then
                            clockTime = info.RunLength
                            comparison = "<="
                        End If
                    End If

                    If clockTime >= 0 Then
                        mask = New StringBuilder()
                        ' The mask allows at least one integer digit, plus SAMPLE_TIME_PRECISION
                        ' decimals to match the rounding in Sample.ClockTime. For 2.5 the mask is
                        ' "###0.##########" and the filter is "ClockTime = 2.5".
                        mask.Append("#"c, clockTime.ToString().Length)
                        mask.Append("0"c)
                        mask.Append("."c)
                        mask.Append("#"c, SAMPLE_TIME_PRECISION)
                        ' Invariant culture gives a period as the decimal separator, which
                        ' DataView filter expressions expect.
                        filter = String.Format("{0} {1} {2}", column, comparison, clockTime.ToString(mask.ToString(), System.Globalization.CultureInfo.InvariantCulture))
                    End If

                    Return filter
                End Get
            End Property

            Public ReadOnly Property Graph() As APGraph
                Get
                    Return itsGraph
                End Get
            End Property
#End Region 'Properties

#Region "Methods"
            ''' <summary>
            ''' The data source is set first so the axis and legend settings apply to the new
            ''' series.
            ''' </summary>
            Public Overridable Sub UpdateChart()
                With itsGraph.Details
                    UpdateChartData(.ChartData)
                    ConfigureXAxis(.ChartData.AxisX, .ChartData)
                    ConfigureSeriesLegend(.ChartData.SeriesLabels, .ChartData)
                End With
            End Sub

            Public Sub UpdateChartData()
                UpdateChartData(itsGraph.Details.ChartData)
            End Sub

            Protected Overridable Sub UpdateChartData(ByVal chart As IChart)
                chart.DataSource = GetDataSource()
            End Sub

            ''' <summary>
            ''' Sort and filter are reset on the shared view on every call. Column 1 (EntityStatID)
            ''' is not used and column 2 (the sample value) supplies the values; numeric X values
            ''' are used only when the mode uses X values and all times are shown.
            ''' </summary>
            Protected Function GetDataSource() As Object
                Dim provider As New SysaVo.ChartFX.Data.CrosstabDataProvider()
                Dim viewTimes As Boolean = itsGraph.ViewIndividualTimes

                itsSamplesView.Sort = SortColumn
                itsSamplesView.RowFilter = RowFilter
                provider.DataType(RowColumn) = SysaVo.ChartFX.Data.CrosstabDataType.RowHeading
                provider.DataType(HeaderColumn) = SysaVo.ChartFX.Data.CrosstabDataType.ColumnHeading
                provider.DataType(1) = SysaVo.ChartFX.Data.CrosstabDataType.NotUsed
                provider.DataType(2) = SysaVo.ChartFX.Data.CrosstabDataType.Value
                With provider
                    .XValue = UseXValues AndAlso Not viewTimes
                End With
                provider.DataSource = New SysaVo.ChartFX.Data.DataViewProvider(itsSamplesView)

                Return provider
            End Function

            ''' <summary>
            ''' Unhooks the graph events and whichever stepper and labeler were remembered;
            ''' UpdateMode calls it before creating the next mode.
            ''' </summary>
            Public Overridable Sub Detach()
                Watch(Graph, False)
                Watch(itsWatchingLabelStepper, False)
                Watch(itsWatchingTimeLabeler, False)
            End Sub

            ''' <summary>
            ''' These three graph events report a replaced labeler, a replaced stepper or a change
            ''' in Categorical.
            ''' </summary>
            Private Sub Watch(ByVal watchedGraph As APGraph, Optional ByVal monitor As Boolean = True)
                With watchedGraph
                    If monitor Then
                        AddHandler .TimeLabelerChanged, AddressOf OnTimeLabelerChanged
                        AddHandler .LabelStepperChanged, AddressOf OnLabelStepperChanged
                        AddHandler .CategoricalChanged, AddressOf OnGraphCategoricalChanged
                    Else
                        RemoveHandler .TimeLabelerChanged, AddressOf OnTimeLabelerChanged
                        RemoveHandler .LabelStepperChanged, AddressOf OnLabelStepperChanged
                        RemoveHandler .CategoricalChanged, AddressOf OnGraphCategoricalChanged
                    End If
                End With
            End Sub

            ''' <summary>
            ''' Records the stepper when hooking it and clears the record when unhooking, so Detach
            ''' and the change handler know what to unhook.
            ''' </summary>
            Private Sub Watch(ByVal stepper As APLabelStepper, Optional ByVal monitor As Boolean = True)
                If IsNothing(stepper) Then Return

                With stepper
                    If monitor Then
                        AddHandler stepper.AmountChange, AddressOf OnLblStepAmountChange
                        AddHandler stepper.UnitChange, AddressOf OnLblStepUnitChange
                        itsWatchingLabelStepper = stepper
                    Else
                        RemoveHandler stepper.AmountChange, AddressOf OnLblStepAmountChange
                        RemoveHandler stepper.UnitChange, AddressOf OnLblStepUnitChange
                        itsWatchingLabelStepper = Nothing
                    End If
                End With
            End Sub

            Private Sub Watch(ByVal labeler As APTimeLabeler, Optional ByVal monitor As Boolean = True)
                If IsNothing(labeler) Then Return

                With labeler
                    If monitor Then
                        AddHandler labeler.FormatChange, AddressOf OnTimeLblFormatChange
                        AddHandler labeler.FormatDetailChange, AddressOf OnTimeLblFormatChange
                        itsWatchingTimeLabeler = labeler
                    Else
                        RemoveHandler labeler.FormatChange, AddressOf OnTimeLblFormatChange
                        RemoveHandler labeler.FormatDetailChange, AddressOf OnTimeLblFormatChange
                        itsWatchingTimeLabeler = Nothing
                    End If
                End With
            End Sub

            ''' <summary>
            ''' Runs after the graph already holds the new labeler, so the old one is unhooked
            ''' through the remembered reference.
            ''' </summary>
            Protected Overridable Sub OnTimeLabelerChanged(ByVal sender As Object, ByVal e As EventArgs)
                Watch(itsWatchingTimeLabeler, False)
                Watch(itsGraph.TimeLabeler)
            End Sub

            ''' <summary>
            ''' Same pattern for the stepper: unhook the remembered one, then hook the graph's
            ''' current one.
            ''' </summary>
            Protected Overridable Sub OnLabelStepperChanged(ByVal sender As Object, ByVal e As EventArgs)
                Watch(itsWatchingLabelStepper, False)
                Watch(itsGraph.LabelStepper)
            End Sub

            ''' <summary>
            ''' These base handlers do nothing; TimeMode and StatisticMode override the ones they
            ''' need.
            ''' </summary>
            Protected Overridable Sub OnGraphCategoricalChanged(ByVal sender As Object, ByVal e As EventArgs)
            End Sub

            Protected Overridable Sub OnLblStepAmountChange(ByVal sender As Object, ByVal e As EventArgs)
            End Sub

            Protected Overridable Sub OnLblStepUnitChange(ByVal sender As Object, ByVal e As EventArgs)
            End Sub

            Protected Overridable Sub OnTimeLblFormatChange(ByVal sender As Object, ByVal e As EventArgs)
            End Sub
#End Region 'Methods

        End Class
#End Region 'Base object for handling graph modes

#Region "Object for handling time graphs"
        ''' <summary>
        ''' Time on the X axis with one series per statistic: rows are clock times and column
        ''' headings are formatted statistic names.
        ''' </summary>
        Private NotInheritable Class TimeMode
            Inherits InternalMode

            Public Sub New(ByVal ownerGraph As APGraph)
                MyBase.New(ownerGraph)
            End Sub

#Region "Properties"
            ''' <summary>
            ''' Sorted by time and then by statistic, so the crosstab meets the rows grouped by
            ''' time.
            ''' </summary>
            Public Overrides ReadOnly Property SortColumn() As String
                Get
                    Return String.Format("{0}, {1}", CLOCK_TIME, ENTITY_STAT_ID)
                End Get
            End Property

            ''' <summary>
            ''' Index 3 is EntityStatFormatted when the Samples columns are in the order
            ''' EnsureCorrect creates.
            ''' </summary>
            Public Overrides ReadOnly Property HeaderColumn() As Integer
                Get
                    Return 3 'ENTITY_STAT_FORMATTED
                End Get
            End Property

            Public Overrides ReadOnly Property RowColumn() As Integer
                Get
                    Return 0 'CLOCK_TIME
                End Get
            End Property

            Public Overrides ReadOnly Property UseXValues() As Boolean
                Get
                    Return True
                End Get
            End Property

            Public Overrides ReadOnly Property ModeType() As GraphMode
                Get
                    Return GraphMode.Time
                End Get
            End Property
#End Region 'Properties

#Region "Methods"
            ''' <summary>
            ''' Labels are set first because the custom steps are gathered while the labels are
            ''' built.
            ''' </summary>
            Protected Overrides Function ConfigureXAxis(ByVal xAxis As IAxis, ByVal chart As IChart) As Boolean
                Dim configured As Boolean
                Dim customSteps As ICollection
                Dim lblStepper As APLabelStepper = itsGraph.LabelStepper
                Dim labeler As APTimeLabeler = itsGraph.TimeLabeler

                customSteps = AdjustLabels(xAxis, chart, lblStepper, labeler, True)
                AdjustStep(xAxis, chart, lblStepper, customSteps)
                Return configured
            End Function

            ''' <summary>
            ''' Leaves the legend as it is; the series are named by the column headings.
            ''' </summary>
            Protected Overrides Function ConfigureSeriesLegend(ByVal seriesLegend As System.Collections.IList, ByVal chart As IChart) As Boolean
                Return False
            End Function

            ''' <summary>
            ''' In the all-times view, one label per stepper time, with the first label hidden when
            ''' ShowTimeZeroLabel is off; in the single-time view, one label for that time.
            ''' </summary>
            Private Overloads Shared Sub AdjustLabels(ByVal xAxis As IAxis, ByVal chart As IChart, ByVal lblStepper As APLabelStepper, ByVal labeler As APTimeLabeler)
                If chart.ClockTime < 0 Then
                    lblStepper.Reset()
                    With xAxis
                        .Labels.Clear()
                        Do While lblStepper.HasNextTime()
                            .Labels.Add(labeler.FormatLabel(lblStepper.GetNextTime()))
                        Loop
                        .LabelValue = lblStepper.StepValue
                        .FirstLabel = CInt(IIf(labeler.ShowTimeZeroLabel, 0, 1))
                    End With
                Else
                    xAxis.Labels.Clear()
                    xAxis.Labels.Add(labeler.FormatLabel(TimeSpan.FromDays(chart.ClockTime)))
                    xAxis.FirstLabel = 0
                End If
            End Sub

            ''' <summary>
            ''' Like the four-argument overload, but with trackSteps on and custom steps in use it
            ''' also returns the gap in days before each label time; otherwise it returns Nothing.
            ''' </summary>
            Private Overloads Shared Function AdjustLabels(ByVal xAxis As IAxis, ByVal chart As IChart, ByVal lblStepper As APLabelStepper, ByVal labeler As APTimeLabeler, ByVal trackSteps As Boolean) As ICollection
                Dim steps As ArrayList = Nothing

                If chart.ClockTime < 0 Then
                    If trackSteps AndAlso lblStepper.UseCustomSteps Then
                        Dim lastTime As TimeSpan = TimeSpan.Zero
                        steps = New ArrayList()
                        lblStepper.Reset()
                        Dim nextTime As TimeSpan
                        With xAxis
                            .Labels.Clear()
                            Do While lblStepper.HasNextTime()
                                nextTime = lblStepper.GetNextTime()
                                .Labels.Add(labeler.FormatLabel(nextTime))
                                ' The first gap counts from zero, so label times of 1 day and 3
                                ' days give steps 1 and 2.
                                steps.Add(nextTime.Subtract(lastTime).Ticks / TimeSpan.TicksPerDay)
                                lastTime = nextTime
                            Loop
                            ' No times yields Nothing rather than an empty list, so no empty
                            ' custom step list reaches the axis.
                            If steps.Count = 0 Then
                                steps = Nothing
                            End If
                            .LabelValue = lblStepper.StepValue
                            .FirstLabel = CInt(IIf(labeler.ShowTimeZeroLabel, 0, 1))
                        End With
                    Else
                        AdjustLabels(xAxis, chart, lblStepper, labeler)
                    End If
                Else
                    xAxis.Labels.Clear()
                    xAxis.Labels.Add(labeler.FormatLabel(TimeSpan.FromDays(chart.ClockTime)))
                    xAxis.FirstLabel = 0
                End If

                Return steps
            End Function

            ''' <summary>
            ''' Gathers the custom steps the same way without touching the labels, then applies the
            ''' step.
            ''' </summary>
            Private Overloads Shared Sub AdjustStep(ByVal xAxis As IAxis, ByVal chart As IChart, ByVal lblStepper As APLabelStepper)
                Dim steps As ArrayList = Nothing
                Dim lastTime As TimeSpan = TimeSpan.Zero

                If lblStepper.UseCustomSteps Then
                    steps = New ArrayList()
                    lblStepper.Reset()
                    Do While lblStepper.HasNextTime()
                        Dim nextTime As TimeSpan = lblStepper.GetNextTime()
                        steps.Add(nextTime.Subtract(lastTime).Ticks / TimeSpan.TicksPerDay)
                        lastTime = nextTime
                    Loop
                End If

                AdjustStep(xAxis, chart, lblStepper, steps)
            End Sub

            ''' <summary>
            ''' The base step is StepValue multiplied by Amount; Nothing as custom steps leaves the
            ''' axis with none.
            ''' </summary>
            Private Overloads Shared Sub AdjustStep(ByVal xAxis As IAxis, ByVal chart As IChart, ByVal lblStepper As APLabelStepper, ByVal customSteps As ICollection)
                xAxis.Step = lblStepper.StepValue * lblStepper.Amount
                xAxis.CustomSteps = customSteps
            End Sub

            ''' <summary>
            ''' An amount change affects only the step size, so the labels are left as they are.
            ''' </summary>
            Protected Overrides Sub OnLblStepAmountChange(ByVal sender As Object, ByVal e As System.EventArgs)
                If itsGraph.Details.ChartData.HasChart Then
                    If Not itsGraph.Details.ChartData.InvokeRequired Then
                        MyBase.OnLblStepAmountChange(sender, e)
                        Dim targetChart As IChart
                        Dim lblStepper As APLabelStepper = DirectCast(sender, APLabelStepper)

                        targetChart = itsGraph.Chart
                        targetChart.BeginUpdate()
                        AdjustStep(targetChart.AxisX, targetChart, lblStepper)
                        targetChart.EndUpdate()
                    Else
                        ' Called off the chart's thread, the handler runs again through Invoke on
                        ' it with the same sender and arguments.
                        Dim method As EventHandler = AddressOf OnLblStepAmountChange
                        itsGraph.Details.ChartData.Invoke(method, New Object() {sender, e})
                    End If
                End If
            End Sub

            ''' <summary>
            ''' A unit change alters both the label times and the steps, so both are rebuilt.
            ''' </summary>
            Protected Overrides Sub OnLblStepUnitChange(ByVal sender As Object, ByVal e As System.EventArgs)
                If itsGraph.Details.ChartData.HasChart Then
                    If Not itsGraph.Details.ChartData.InvokeRequired Then
                        MyBase.OnLblStepUnitChange(sender, e)
                        Dim targetChart As IChart
                        Dim customSteps As ICollection
                        Dim lblStepper As APLabelStepper = DirectCast(sender, APLabelStepper)
                        Dim labeler As APTimeLabeler = itsGraph.TimeLabeler

                        targetChart = itsGraph.Chart
                        targetChart.BeginUpdate()
                        customSteps = AdjustLabels(targetChart.AxisX, targetChart, lblStepper, labeler, True)
                        AdjustStep(targetChart.AxisX, targetChart, lblStepper, customSteps)
                        targetChart.EndUpdate()
                    Else
                        Dim method As EventHandler = AddressOf OnLblStepUnitChange
                        itsGraph.Details.ChartData.Invoke(method, New Object() {sender, e})
                    End If
                End If
            End Sub

            ''' <summary>
            ''' A format change alters only the label text, so the steps are left as they are; the
            ''' sender is the labeler whose format changed.
            ''' </summary>
            Protected Overrides Sub OnTimeLblFormatChange(ByVal sender As Object, ByVal e As System.EventArgs)
                If itsGraph.Details.ChartData.HasChart Then
                    If Not itsGraph.Details.ChartData.InvokeRequired Then
                        MyBase.OnTimeLblFormatChange(sender, e)
                        Dim targetChart As IChart
                        Dim lblStepper As APLabelStepper
                        Dim labeler As APTimeLabeler = DirectCast(sender, APTimeLabeler)

                        lblStepper = itsGraph.LabelStepper
                        targetChart = itsGraph.Chart
                        targetChart.BeginUpdate()
                        AdjustLabels(targetChart.AxisX, targetChart, lblStepper, labeler)
                        targetChart.EndUpdate()
                    Else
                        Dim method As EventHandler = AddressOf OnTimeLblFormatChange
                        itsGraph.Details.ChartData.Invoke(method, New Object() {sender, e})
                    End If
                End If
            End Sub

            ''' <summary>
            ''' Categorical changes affect the X axis only, so just the axis is reconfigured.
            ''' </summary>
            Protected Overrides Sub OnGraphCategoricalChanged(ByVal sender As Object, ByVal e As System.EventArgs)
                If itsGraph.Details.ChartData.HasChart Then
                    If Not itsGraph.Details.ChartData.InvokeRequired Then
                        itsGraph.Chart.BeginUpdate()
                        ConfigureXAxis(itsGraph.Chart.AxisX, itsGraph.Chart)
                        itsGraph.Chart.EndUpdate()
                    Else
                        Dim method As EventHandler = AddressOf OnGraphCategoricalChanged
                        itsGraph.Details.ChartData.Invoke(method, New Object() {sender, e})
                    End If
                End If
            End Sub
#End Region 'Methods

        End Class
#End Region 'Object for handling time graphs

#Region "Object for handling statistic graphs"
        ''' <summary>
        ''' Statistics along the X axis with one series per clock time: rows are formatted statistic
        ''' names and column headings are clock times.
        ''' </summary>
        Private NotInheritable Class StatisticMode
            Inherits InternalMode

            Public Sub New(ByVal ownerGraph As APGraph)
                MyBase.New(ownerGraph)
            End Sub

#Region "Properties"
            ''' <summary>
            ''' Sorted by statistic and then by time, so the crosstab meets the rows grouped by
            ''' statistic.
            ''' </summary>
            Public Overrides ReadOnly Property SortColumn() As String
                Get
                    Return String.Format("{0}, {1}", ENTITY_STAT_ID, CLOCK_TIME)
                End Get
            End Property

            Public Overrides ReadOnly Property HeaderColumn() As Integer
                Get
                    Return 0 'CLOCK_TIME
                End Get
            End Property

            Public Overrides ReadOnly Property RowColumn() As Integer
                Get
                    Return 3 'ENTITY_STAT_FORMATTED
                End Get
            End Property

            Public Overrides ReadOnly Property UseXValues() As Boolean
                Get
                    Return False
                End Get
            End Property

            Public Overrides ReadOnly Property ModeType() As GraphMode
                Get
                    Return GraphMode.Statistic
                End Get
            End Property
#End Region 'Properties

#Region "Methods"
            ''' <summary>
            ''' Shadows does not override, so APGraph's call through its InternalMode field runs the
            ''' base UpdateChart; that base method calls the overridden UpdateChartData, so the
            ''' legend is set there and again by the base's ConfigureSeriesLegend.
            ''' </summary>
            Public Shadows Sub UpdateChart()
                UpdateChartData(itsGraph.Chart)
            End Sub

            ''' <summary>
            ''' The legend is rebuilt after the data source is set so the labels apply to the new
            ''' series.
            ''' </summary>
            Protected Overrides Sub UpdateChartData(ByVal chart As IChart)
                'Need to configure the X axis values and series legend labels
                MyBase.UpdateChartData(chart)
                ConfigureSeriesLegend(chart.SeriesLabels, chart)
            End Sub

            Protected Overrides Function ConfigureXAxis(ByVal xAxis As IAxis, ByVal chart As IChart) As Boolean
                xAxis.FirstLabel = 0  'only have one time/label stamp
                Return True
            End Function

            ''' <summary>
            ''' The series are clock times, so the legend gets the time labels that TimeMode puts on
            ''' its X axis.
            ''' </summary>
            Protected Overrides Function ConfigureSeriesLegend(ByVal seriesLegend As System.Collections.IList, ByVal chart As IChart) As Boolean
                'Need to adjust the labels as the apply to the series label
                Dim lblStepper As APLabelStepper = itsGraph.LabelStepper
                AdjustLabels(seriesLegend, chart, lblStepper, itsGraph.TimeLabeler)
            End Function

            ''' <summary>
            ''' In the all-times view, one legend label per stepper time; in the single-time view,
            ''' one label for that time.
            ''' </summary>
            Private Overloads Shared Sub AdjustLabels(ByVal seriesLegend As System.Collections.IList, ByVal chart As IChart, ByVal lblStepper As APLabelStepper, ByVal timeLabeler As APTimeLabeler)
                If chart.ClockTime < 0 Then
                    lblStepper.Reset()
                    With seriesLegend
                        .Clear()
                        Do While lblStepper.HasNextTime()
                            .Add(timeLabeler.FormatLabel(lblStepper.GetNextTime()))
                        Loop
                    End With
                Else
                    seriesLegend.Clear()
                    seriesLegend.Add(timeLabeler.FormatLabel(TimeSpan.FromDays(chart.ClockTime)))
                End If
            End Sub

            ''' <summary>
            ''' In this mode a format change relabels the series legend rather than the X axis.
            ''' </summary>
            Protected Overrides Sub OnTimeLblFormatChange(ByVal sender As Object, ByVal e As System.EventArgs)
                'modify the series labels, the Y axis is labels by the sample times in the statistic mode
                If itsGraph.Details.ChartData.HasChart Then
                    If Not itsGraph.Details.ChartData.InvokeRequired Then
                        MyBase.OnTimeLblFormatChange(sender, e)
                        Dim chart As IChart
                        Dim lblStepper As APLabelStepper
                        Dim timeLabeler As APTimeLabeler = DirectCast(sender, APTimeLabeler)

                        lblStepper = itsGraph.LabelStepper
                        chart = itsGraph.Chart
                        'The AxisY maps to the entrier sampling times for each statistic
                        'Thus it should always be everything
                        chart.BeginUpdate()
                        AdjustLabels(chart.SeriesLabels, chart, lblStepper, timeLabeler)
                        chart.EndUpdate()
                    Else
                        Dim method As EventHandler = AddressOf OnTimeLblFormatChange
                        itsGraph.Details.ChartData.Invoke(method, New Object() {sender, e})
                    End If
                End If
            End Sub

#End Region 'Methods

        End Class
#End Region 'Object for handling statistic graphs

#End Region  'Internal Mode Classes

#Region "Graph Details Structure"

        ''' <summary>
        ''' The XmlRoot name makes a saved graph's root element APGraph. All settings live in one
        ''' Hashtable so every set goes through SetValue and raises the before and after events.
        ''' </summary>
        <XmlRoot("APGraph")> _
        Public Class GraphDetails

#Region "Methods"

            ''' <summary>
            ''' Needed by the XML serializer; the owner stays Nothing until SetGraph is called.
            ''' </summary>
            Public Sub New()
                Me.New(Nothing)
            End Sub

            ''' <summary>
            ''' No handlers are attached yet, so these assignments raise events with no subscribers.
            ''' The stepper and labeler get the given owner, which can be Nothing until SetGraph.
            ''' </summary>
            Public Sub New(ByVal ownerGraph As APGraph)
                itsGraph = ownerGraph
                Name = String.Empty
                Description = String.Empty
                UseNameAsTitle = True

                ChartData = New ChartInfo
                LabelStepper = New APLabelStepper(ownerGraph)
                Mode = GraphMode.Time
                ScrollTimes = False

                TimeLabeler = New APTimeLabeler(ownerGraph)

                UseNameAsTitle = True
                ValueLabelMask = ValueLabelFormatter.DEFAULT_MASK
                ' Created with no tables; EnsureCorrect adds them when the graph takes this
                ' DataSet.
                Data = New DataSet("GraphData")
                ' DataReal True lets Copy take data from loaded details.
                DataReal = True
                Unit = Common.DateTimeIncrement.DAY
            End Sub

            ''' <summary>
            ''' Copies field by field, so each assignment raises the property events the graph
            ''' handles; everything runs inside one BeginUpdate and EndUpdate unless an update is
            ''' already in effect.
            ''' </summary>
            Public Overridable Overloads Sub Copy(ByVal details As GraphDetails)
                ' True when no update is in effect, meaning this call must begin and end one
                ' itself.
                Dim updating As Boolean = Not itsGraph.Updating  'not currently updating
                If updating Then
                    itsGraph.BeginUpdate()
                End If
                ' Moves the chart control onto the incoming ChartInfo before that ChartInfo
                ' replaces the current one, so the same control goes on being drawn on.
                details.ChartData.Chart = ChartData.Chart
                Name = details.Name
                Description = details.Description
                TimeLabeler = details.TimeLabeler
                ValueLabelMask = details.ValueLabelMask
                Mode = details.Mode
                UseNameAsTitle = details.UseNameAsTitle
                LabelStepper = details.LabelStepper
                ScrollTimes = details.ScrollTimes
                Unit = details.Unit
                ' Replacing ChartData unhooks the old ChartInfo and hooks the incoming one through
                ' the graph's handlers.
                ChartData = details.ChartData

                ' Data is taken only when this object's DataReal is set and the incoming DataSet
                ' has tables, so a file without tables leaves the current data in place.
                If DataReal AndAlso details.Data.Tables.Count > 0 Then
                    Data = details.Data
                End If
                ' EndUpdate flushes the pending change when AutoFlush is on.
                If updating Then
                    itsGraph.EndUpdate()
                End If
            End Sub

            ''' <summary>
            ''' Binds the stepper and labeler to the graph as well, since they are created before
            ''' the owner is known.
            ''' </summary>
            Protected Friend Sub SetGraph(ByVal ownerGraph As APGraph)
                itsGraph = ownerGraph
                LabelStepper.Graph = ownerGraph
                TimeLabeler.Graph = ownerGraph
            End Sub

            ''' <summary>
            ''' An identical reference or an Equals-equal value changes nothing: setting Name to the
            ''' same text twice raises events and marks Dirty only once.
            ''' </summary>
            Protected Sub SetValue(ByVal key As Object, ByVal value As Object)
                ' The Hashtable returns Nothing for an absent key, so the first assignment of each
                ' property counts as a change from Nothing.
                Dim origValue As Object = itsProperties(key)
                If Not (origValue Is value) Then
                    If Not origValue Is Nothing AndAlso Not value Is Nothing AndAlso origValue.Equals(value) Then
                        'do nothing
                    Else
                        'notify bound properties with our changes
                        Dim args As New ExPropertyChangedEventArgs(key.ToString(), origValue, value)

                        ' A before-change handler that throws stops the change, since the value is
                        ' stored only after this call returns.
                        OnBeforePropertyChanged(args)
                        itsProperties(key) = value
                        OnAfterPropertyChanged(args)
                    End If
                End If
            End Sub

            Protected Function GetValue(ByVal key As Object) As Object
                Return itsProperties(key)
            End Function

            Protected Function GetString(ByVal key As Object) As String
                Return CStr(GetValue(key))
            End Function

            Protected Function GetInteger(ByVal key As Object) As Integer
                Return CInt(GetValue(key))
            End Function

            Protected Function GetDecimal(ByVal key As Object) As Decimal
                Return CDec(GetValue(key))
            End Function

            ''' <summary>
            ''' DirectCast needs a stored Double; an absent key gives 0.
            ''' </summary>
            Protected Function GetDouble(ByVal key As Object) As Double
                Return DirectCast(GetValue(key), Double)
            End Function

            ''' <summary>
            ''' DirectCast needs a stored Boolean; an absent key gives False.
            ''' </summary>
            Protected Function GetBoolean(ByVal key As Object) As Boolean
                Return DirectCast(GetValue(key), Boolean)
            End Function

            Protected Overridable Sub OnBeforePropertyChanged(ByVal e As ExPropertyChangedEventArgs)
                RaiseEvent BeforePropertyChanged(Me, e)
            End Sub

            Protected Overridable Sub OnAfterPropertyChanged(ByVal e As ExPropertyChangedEventArgs)
                RaiseEvent AfterPropertyChanged(Me, e)
            End Sub

#End Region 'Methods

#Region "Enums"
            ''' <summary>
            ''' Each member's ToString becomes the PropertyName of the change events, which
            ''' APGraph's handlers match as text, so renaming a member changes which handler case
            ''' runs.
            ''' </summary>
            Protected Enum Properties
                Name
                Description
                TimeLabeler
                LabelStepper
                ValueLabelMask
                ChartData
                UseNameAsTitle
                ScrollTimes
                Mode
                Data
                Unit
            End Enum
#End Region 'Enums

#Region "Events"
            Public Event BeforePropertyChanged As ExPropertyChangedEventHandler
            Public Event AfterPropertyChanged As ExPropertyChangedEventHandler
#End Region 'Events

#Region "Properties"
            ''' <summary>
            ''' Nothing cannot be trimmed and throws a NullReferenceException.
            ''' </summary>
            Public Property Name() As String
                Get
                    Return GetString(Properties.Name)
                End Get
                Set(ByVal Value As String)
                    'trim whitespace from passed in value
                    SetValue(Properties.Name, Value.Trim)
                End Set
            End Property

            Public Property Description() As String
                Get
                    Return GetString(Properties.Description)
                End Get
                Set(ByVal Value As String)
                    SetValue(Properties.Description, Value)
                End Set
            End Property

            Public Property TimeLabeler() As APTimeLabeler
                Get
                    Return DirectCast(GetValue(Properties.TimeLabeler), APTimeLabeler)
                End Get
                Set(ByVal Value As APTimeLabeler)
                    SetValue(Properties.TimeLabeler, Value)
                End Set
            End Property

            Public Property LabelStepper() As APLabelStepper
                Get
                    Return DirectCast(GetValue(Properties.LabelStepper), APLabelStepper)
                End Get
                Set(ByVal Value As APLabelStepper)
                    SetValue(Properties.LabelStepper, Value)
                End Set
            End Property

            Public Property ValueLabelMask() As String
                Get
                    Return GetString(Properties.ValueLabelMask)
                End Get
                Set(ByVal Value As String)
                    SetValue(Properties.ValueLabelMask, Value)
                End Set
            End Property

            Public Property ChartData() As ChartInfo
                Get
                    Return DirectCast(GetValue(Properties.ChartData), ChartInfo)
                End Get
                Set(ByVal Value As ChartInfo)
                    SetValue(Properties.ChartData, Value)
                End Set
            End Property

            Public Property UseNameAsTitle() As Boolean
                Get
                    Return GetBoolean(Properties.UseNameAsTitle)
                End Get
                Set(ByVal Value As Boolean)
                    SetValue(Properties.UseNameAsTitle, Value)
                End Set
            End Property

            Public Property ScrollTimes() As Boolean
                Get
                    Return GetBoolean(Properties.ScrollTimes)
                End Get
                Set(ByVal Value As Boolean)
                    SetValue(Properties.ScrollTimes, Value)
                End Set
            End Property

            Public Property Mode() As GraphMode
                Get
                    Return DirectCast(GetValue(Properties.Mode), GraphMode)
                End Get
                Set(ByVal Value As GraphMode)
                    SetValue(Properties.Mode, Value)
                End Set
            End Property

            Public Property Data() As DataSet
                Get
                    Return DirectCast(GetValue(Properties.Data), DataSet)
                End Get
                Set(ByVal Value As DataSet)
                    SetValue(Properties.Data, Value)
                End Set
            End Property

            ''' <summary>
            ''' Left out of the XML because UnitName carries it by long name.
            ''' </summary>
            <XmlIgnore()> _
            Public Property Unit() As Common.DateTimeIncrement
                Get
                    Return DirectCast(GetValue(Properties.Unit), Common.DateTimeIncrement)
                End Get
                Set(ByVal Value As Common.DateTimeIncrement)
                    ' Only time units such as seconds, minutes, hours or days pass.
                    If Not Value.IsTimeIncrementer Then
                        Throw New System.ArgumentException(String.Format("The given unit, '{0}' must be a time unit: sec, min, hr, day.", Value.ToString))
                    End If
                    SetValue(Properties.Unit, Value)
                End Set
            End Property

            ''' <summary>
            ''' Saved under the element Unit; reading looks the unit up by long name and then runs
            ''' the Unit setter's check.
            ''' </summary>
            <XmlElement("Unit")> _
            Public Property UnitName() As String
                Get
                    Return Unit.LongName
                End Get
                Set(ByVal Value As String)
                    Unit = Common.DateTimeIncrement.FindType(Value, Common.NameType.LongName)
                End Set
            End Property

            Public ReadOnly Property Graph() As APGraph
                Get
                    Return itsGraph
                End Get
            End Property

            ''' <summary>
            ''' The same overrides are given to the serializer by both Save and Open; they are not
            ''' saved themselves.
            ''' </summary>
            <XmlIgnore()> _
            Public Property XmlSerializationOverrides() As XmlAttributeOverrides
                Get
                    Return itsXmlAttributeOverrides
                End Get
                Set(ByVal Value As XmlAttributeOverrides)
                    itsXmlAttributeOverrides = Value
                End Set
            End Property

            ''' <summary>
            ''' Stored under the string key "DataReal" rather than an enum member; being Protected
            ''' and XmlIgnore, it is never saved or loaded.
            ''' </summary>
            <XmlIgnore()> _
            Protected Property DataReal() As Boolean
                Get
                    Return GetBoolean("DataReal")
                End Get
                Set(ByVal Value As Boolean)
                    SetValue("DataReal", Value)
                End Set
            End Property


#End Region 'Properties

#Region "Members"
            Private itsGraph As APGraph
            Private itsXmlAttributeOverrides As XmlAttributeOverrides

            ''' <summary>
            ''' Holds every property value; keys are Properties members, plus the string "DataReal".
            ''' </summary>
            Private itsProperties As New Hashtable()

#End Region 'Members

        End Class

#End Region 'Graph Details Structure

#Region "Graph Entity"
        ''' <summary>
        ''' Supplies a start and end date for a graph, with fallbacks when no graph is set.
        ''' </summary>
        Public Class GraphEntity
            Private itsGraph As APGraph

            Public Sub New()
                Me.New(Nothing)
            End Sub

            Public Sub New(ByVal ownerGraph As APGraph)
                itsGraph = ownerGraph
            End Sub

            <XmlIgnore()> _
            Public Property Graph() As APGraph
                Get
                    Return itsGraph
                End Get
                Set(ByVal Value As APGraph)
                    itsGraph = Value
                End Set
            End Property

            ''' <summary>
            ''' Today when no graph is set.
            ''' </summary>
            Public ReadOnly Property Start() As Date
                Get
                    Dim startDate As Date
                    If Not IsNothing(itsGraph) Then
                        startDate = itsGraph.Start
                    Else
                        startDate = Date.Today
                    End If
                    Return startDate
                End Get
            End Property

            ''' <summary>
            ''' The graph's start plus its run length in days; without a graph, seven days after
            ''' today.
            ''' </summary>
            Public ReadOnly Property [End]() As Date
                Get
                    Dim endDate As Date
                    If Not IsNothing(itsGraph) Then
                        endDate = itsGraph.Start.AddDays(itsGraph.ChartData.RunLength)
                    Else
                        endDate = Start.AddDays(7)
                    End If
                    Return endDate
                End Get
            End Property
        End Class
#End Region 'Graph Entity

#Region "File type"
        ''' <summary>
        ''' Ties the graph to a file named after the graph in a chosen directory and records when it
        ''' was last opened or saved.
        ''' </summary>
        Public Class GraphFileInfo
            ''' <summary>
            ''' The file starts out in the current directory at the time the graph is created.
            ''' </summary>
            Public Sub New(ByVal ownerGraph As APGraph)
                itsGraph = ownerGraph
                ResetFile(IO.Directory.GetCurrentDirectory())
            End Sub

#Region "File Properties"
            ''' <summary>
            ''' Rebuilds the FileInfo when the graph's name has changed or the file's write time is
            ''' later than the last recorded open or save; since that record starts at
            ''' Date.MinValue, any earlier write time also counts as later.
            ''' </summary>
            Public ReadOnly Property File() As IO.FileInfo
                Get
                    Dim fileName As String = IO.Path.GetFileNameWithoutExtension(itsFile.Name())

                    If fileName <> itsGraph.Name() OrElse itsFile.LastWriteTime > itsLastUpdateTime Then
                        ResetFile()
                    End If

                    Return itsFile
                End Get
            End Property

            ''' <summary>
            ''' Setting keeps the current graph name and extension and changes only the directory.
            ''' </summary>
            Public Property Directory() As IO.DirectoryInfo
                Get
                    Return File.Directory()
                End Get
                Set(ByVal Value As IO.DirectoryInfo)
                    ResetFile(Value.FullName())
                End Set
            End Property

            Public Property DirectoryName() As String
                Get
                    Return File.DirectoryName()
                End Get
                Set(ByVal Value As String)
                    ResetFile(Value)
                End Set
            End Property

            Public ReadOnly Property Exists() As Boolean
                Get
                    Return File.Exists()
                End Get
            End Property

            Public ReadOnly Property Extension() As String
                Get
                    Return itsGraph.Extension
                End Get
            End Property

            Public ReadOnly Property FullName() As String
                Get
                    Return File.FullName
                End Get
            End Property

            Public ReadOnly Property Graph() As APGraph
                Get
                    Return itsGraph
                End Get
            End Property

            Public ReadOnly Property Name() As String
                Get
                    Return itsGraph.Name
                End Get
            End Property

            Public ReadOnly Property LastUpdated() As Date
                Get
                    Return itsLastUpdateTime
                End Get
            End Property

#End Region 'File Properties

#Region "File Methods"

            Public Sub Delete()
                File.Delete()
            End Sub

            ''' <summary>
            ''' Keeps the file name and changes only the directory.
            ''' </summary>
            Public Sub MoveTo(ByVal dir As IO.DirectoryInfo)
                MoveTo(dir.FullName())
            End Sub

            Public Sub MoveTo(ByVal dir As String)
                File.MoveTo(IO.Path.Combine(dir, File.Name()))
            End Sub

            ''' <summary>
            ''' Loading sets Dirty through Copy, so it is cleared before Opened is raised; the write
            ''' time is recorded after the event, so Opened handlers still see the previous
            ''' LastUpdated.
            ''' </summary>
            Public Sub Open()
                itsGraph.Open(File.FullName)
                itsGraph.Dirty = False
                OnOpened(EventArgs.Empty)
                itsLastUpdateTime = itsFile.LastWriteTime
            End Sub

            ''' <summary>
            ''' Same order as Open: write, clear Dirty, raise Saved, then record the file's write
            ''' time.
            ''' </summary>
            Public Sub Save()
                itsGraph.Save(File.FullName)
                itsGraph.Dirty = False
                OnSaved(EventArgs.Empty)
                itsLastUpdateTime = itsFile.LastWriteTime
            End Sub

            ''' <summary>
            ''' Reloads only when the file exists and its write time differs from the one recorded
            ''' at the last open or save.
            ''' </summary>
            Public Sub Refresh()
                If Exists AndAlso System.IO.File.GetLastWriteTime(File.FullName) <> itsLastUpdateTime Then
                    Open()
                End If
            End Sub

            Public Overrides Function ToString() As String
                Return File.FullName
            End Function


#End Region 'File Methods

#Region "File Events"
            Public Event Opened As EventHandler
            Public Event Saved As EventHandler

#End Region 'File Events

#Region "File Variables"
            Private itsFile As IO.FileInfo
            Private itsGraph As APGraph
            Private itsLastUpdateTime As Date = Date.MinValue

#End Region 'File Variables

#Region "File Private Methods"
            ''' <summary>
            ''' Rebuilds the path in the current directory, picking up a new graph name.
            ''' </summary>
            Private Sub ResetFile()
                ResetFile(itsFile.Directory().FullName)
            End Sub

            ''' <summary>
            ''' The file name is the graph name, a dot and the extension, so a graph named Line
            ''' gives Line.apg.
            ''' </summary>
            Private Sub ResetFile(ByVal dir As String)
                itsFile = New IO.FileInfo(IO.Path.Combine(dir, itsGraph.Name() & "." & itsGraph.Extension()))
            End Sub
#End Region 'File Private Methods

#Region "Protected FileEvent Methods"
            Protected Sub OnSaved(ByVal e As EventArgs)
                RaiseEvent Saved(Me, e)
            End Sub

            Protected Sub OnOpened(ByVal e As EventArgs)
                RaiseEvent Opened(Me, e)
            End Sub

#End Region 'Protected FileEvent Methods

        End Class
#End Region 'File type

#Region "Value Label Formatter Class"
        ''' <summary>
        ''' Masks are text with keywords, which are column names in braces; Format fills them from a
        ''' dictionary and GetAsExpression turns them into a DataColumn expression.
        ''' </summary>
        Public NotInheritable Class ValueLabelFormatter

#Region "Members"

            ''' <summary>
            ''' Shared fields are set in the order written, so these keywords must stay above the
            ''' masks built from them.
            ''' </summary>
            Public Shared ReadOnly ENTITY_NAME As String = GetKeyWord(APGraph.ENTITY_NAME)
            Public Shared ReadOnly ENTITY_TYPE As String = GetKeyWord(APGraph.ENTITY_TYPE)
            Public Shared ReadOnly ENTITY_GROUP_NAME As String = GetKeyWord(APGraph.ENTITY_GROUP_NAME)
            Public Shared ReadOnly ENTITY_GROUP_TYPE As String = GetKeyWord(APGraph.ENTITY_GROUP_TYPE)
            Public Shared ReadOnly STATISTIC As String = GetKeyWord(APGraph.STATISTIC_COLUMN)

            ''' <summary>
            ''' The result is "{EntityName}:{Statistic}".
            ''' </summary>
            Public Shared ReadOnly DEFAULT_MASK As String = ENTITY_NAME & ":" & STATISTIC

            Private Shared ReadOnly STATISTIC_ENTITY_NAME As String = STATISTIC & ":" & ENTITY_NAME

#End Region 'Members

#Region "Class Members"

            ''' <summary>
            ''' The result is "{EntityName}~{EntityType}({GroupName}~{GroupType}):{Statistic}".
            ''' </summary>
            Public Shared ReadOnly DEFAULT_GRAPH_MASK As String = _
                String.Format("{0}~{1}({2}~{3}):{4}", _
                    ENTITY_NAME, ENTITY_TYPE, _
                    ENTITY_GROUP_NAME, ENTITY_GROUP_TYPE, STATISTIC)

            ''' <summary>
            ''' Filled on the first call of GetKeywords and GetMasks and kept afterwards.
            ''' </summary>
            Private Shared itsKeywords As ArrayList
            Private Shared itsMasks As ArrayList

#End Region

#Region "Constructors"

            Private Sub New()
            End Sub

#End Region 'Constructors

#Region "Methods"

#Region "Public Methods"

            ''' <summary>
            ''' The order here is the order in which Format and GetAsExpression replace keywords.
            ''' </summary>
            Public Shared Function GetKeywords() As IList
                If IsNothing(itsKeywords) Then
                    Dim keys As New ArrayList()

                    With keys
                        .Add(ENTITY_NAME)
                        .Add(ENTITY_TYPE)
                        .Add(ENTITY_GROUP_NAME)
                        .Add(ENTITY_GROUP_TYPE)
                        .Add(STATISTIC)
                    End With

                    itsKeywords = keys
                End If

                ' A read-only wrapper, so callers cannot change the cached list.
                Return ArrayList.ReadOnly(itsKeywords)
            End Function

            ''' <summary>
            ''' Preset masks: entity name alone, statistic alone, entity then statistic, and
            ''' statistic then entity.
            ''' </summary>
            Public Shared Function GetMasks() As IList
                If IsNothing(itsMasks) Then
                    Dim masks As New ArrayList()
                    With masks
                        .Add(ENTITY_NAME)
                        .Add(STATISTIC)
                        .Add(DEFAULT_MASK)
                        .Add(STATISTIC_ENTITY_NAME)
                    End With

                    itsMasks = masks
                End If

                Return ArrayList.ReadOnly(itsMasks)
            End Function

            ''' <summary>
            ''' Dictionary keys are the keywords with their braces. For "{EntityName}:{Statistic}"
            ''' with "{EntityName}" mapped to A and "{Statistic}" to Mean the result is "A:Mean"; a
            ''' keyword missing from the dictionary becomes empty text.
            ''' </summary>
            Public Shared Function Format(ByVal mask As String, ByVal values As IDictionary) As String
                Dim temp As StringBuilder
                Dim pos As Integer
                Dim keywords As IList = GetKeywords()
                Dim value As String

                temp = New StringBuilder(mask)

                ' Single quotes are removed first, matching GetAsExpression, which cannot keep
                ' them.
                pos = temp.ToString.IndexOf("'"c)
                Do While pos <> -1
                    temp.Remove(pos, 1)
                    pos = temp.ToString.IndexOf("'"c)
                Loop

                For Each item As String In keywords
                    If values.Contains(item) Then
                        value = CStr(values.Item(item))
                    Else
                        value = String.Empty
                    End If
                    ' Replace changes every occurrence of the keyword, not only the first.
                    temp.Replace(item, value)
                Next

                Return temp.ToString
            End Function

            ''' <summary>
            ''' Wraps the mask in one quoted literal and swaps each keyword for a column name
            ''' spliced in by concatenation: "{EntityName}:{Statistic}" becomes
            ''' ''+EntityName+':'+Statistic+''.
            ''' </summary>
            Protected Friend Shared Function GetAsExpression(ByVal mask As String) As String
                Dim temp As StringBuilder
                Dim pos As Integer
                Dim keywords As IList = GetKeywords()
                Dim expression As String

                temp = New StringBuilder(mask)

                ' Quotes are removed first because a quote left in the mask would end the
                ' expression's string literal early.
                pos = temp.ToString.IndexOf("'"c)
                Do While pos <> -1
                    temp.Remove(pos, 1)
                    pos = temp.ToString.IndexOf("'"c)
                Loop

                ' The whole mask becomes one string literal, which each keyword replacement then
                ' breaks open.
                temp.Insert(0, "'")
                temp.Append("'")
                For Each item As String In keywords
                    ' Closes the literal, adds the column named inside the braces, and reopens the
                    ' literal: "{EntityName}" becomes '+EntityName+'.
                    expression = "'" & "+" & item.Substring(1, item.Length - 2) & "+" & "'"
                    temp.Replace(item, expression)
                Next

                Return temp.ToString()
            End Function

#End Region 'Public Method

#Region "Private Methods"

            ''' <summary>
            ''' A keyword is the column name in braces, so EntityName gives "{EntityName}".
            ''' </summary>
            Private Shared Function GetKeyWord(ByVal value As String) As String
                Return "{" & value & "}"
            End Function

#End Region 'Private Methods

#End Region 'Methods

        End Class
#End Region 'Value Label formatter Class

#End Region 'Nested Structures

    End Class

End Namespace
