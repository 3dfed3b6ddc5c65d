' Lets a chart be held either live or as a stored snapshot behind one IChart surface. When a chart
' is attached, ChartInfo forwards every IChart member to it. With none attached, chart type,
' start, run length and clock time fall back to its own fields, reads of other members return
' empty defaults, and writes to them are dropped. Import copies a chart into a serialized byte
' buffer plus those four fields, Export writes the buffer and range back into a chart, and
' SynronizeWith does one of the two and then attaches the chart. The attached chart's change
' events are re-raised from ChartInfo, and ChartChanged reports each swap of the attached chart.
Imports System.ComponentModel
Imports System.Xml.Serialization

Namespace Dalrinor.ZalvaNexAP.Graphs

#Region "ChartChangedEventArgs Class"

	''' <summary>
	''' Carries the chart attached before a swap and the one attached after it. Either can be
	''' Nothing, when a chart is first attached or when one is detached.
	''' </summary>
	Public Class ChartChangedEventArgs
		Inherits EventArgs

		Private itsOriginalChart As IChart

		Private itsNewChart As IChart

        Public Sub New(ByVal originalValue As IChart, ByVal newValue As IChart)
            itsOriginalChart = originalValue
            itsNewChart = newValue
        End Sub

        Public ReadOnly Property OriginalChart() As IChart
            Get
                Return itsOriginalChart
            End Get
        End Property 'OriginalChart

        Public ReadOnly Property NewChart() As IChart
            Get
                Return itsNewChart
            End Get
        End Property 'NewChart

    End Class

#End Region

#Region "ChartInfo Class"

    ''' <summary>
    ''' The fields below answer only while no chart is attached. Once a chart is attached, the
    ''' forwarding getters read from it and ignore the fields, which keep whatever the last Import
    ''' or detached setter left in them.
    ''' </summary>
    Public Class ChartInfo
        Implements IChart

#Region "Fields"

        ''' <summary>
        ''' Serialized chart content from the last Import, or whatever was assigned through Value.
        ''' Export feeds it back into a chart.
        ''' </summary>
        Private itsBuffer As Byte()

        Private itsChart As IChart

        ''' <summary>
        ''' This field and the three below are fallbacks for the forwarded properties while no chart
        ''' is attached. Import overwrites all four from a chart.
        ''' </summary>
        Private itsChartType As ChartType

        Private itsStartDate As DateTime

        Private itsRunLength As Double

        Private itsClockTime As Double

#End Region

#Region "Events"

        Public Event DirtyChanged As System.EventHandler Implements IChart.DirtyChanged

        Public Event ChartTypeChanged As ChartTypeChangedEventHandler Implements IChart.ChartTypeChanged

        Public Event SupportXValuesChanged As EventHandler Implements IChart.SupportXValuesChanged

        Public Event HasAxisChanged As EventHandler Implements IChart.HasAxisChanged

        Public Event DateViewChanged As EventHandler Implements IChart.DateViewChanged

        Public Event ChartChanged As ChartChangedEventHandler

#End Region

#Region "Properties"

        <XmlIgnore()> _
        Public Property Chart() As IChart
            Get
                Return itsChart
            End Get
            Set(ByVal value As IChart)
                ' Compares by reference, so assigning the same chart again neither rewires
                ' handlers nor raises ChartChanged. The old chart's handlers are removed before
                ' the new chart's are added, so events from a detached chart stop reaching this
                ' object.
                If value IsNot itsChart Then
                    Dim originalValue As IChart = itsChart
                    Watch(itsChart, False)
                    itsChart = value
                    Watch(itsChart, True)
                    OnChartChanged(New ChartChangedEventArgs(originalValue, itsChart))
                End If
            End Set
        End Property

        ''' <summary>
        ''' Exposes the buffer array itself, with no copy in either direction, so replacing it
        ''' changes what the next Export deserializes.
        ''' </summary>
        Public Property Value() As Byte()
            Get
                Return itsBuffer
            End Get
            Set(ByVal value As Byte())
                itsBuffer = value
            End Set
        End Property

        ''' <summary>
        ''' Like the other read-through members, this returns a neutral default (False here, Nothing
        ''' for objects) when no chart is attached.
        ''' </summary>
        Public ReadOnly Property SupportXValues() As Boolean Implements IChart.SupportXValues
            Get
                Dim result As Boolean = False
                If HasChart Then
                    result = itsChart.SupportXValues
                End If
                Return result
            End Get
        End Property

        ''' <summary>
        ''' False without a chart, so callers invoke directly rather than marshalling.
        ''' </summary>
        Public ReadOnly Property InvokeRequired() As Boolean Implements ISynchronizeInvoke.InvokeRequired
            Get
                Dim result As Boolean = False
                If HasChart Then
                    result = itsChart.InvokeRequired
                End If
                Return result
            End Get
        End Property

        <XmlIgnore()> _
        Public ReadOnly Property HasAxis() As Boolean Implements IChart.HasAxis
            Get
                Dim result As Boolean = False
                If HasChart Then
                    result = itsChart.HasAxis
                End If
                Return result
            End Get
        End Property

		<XmlIgnore()> _
		Public ReadOnly Property AxisX() As IAxis Implements IChart.AxisX
			Get
				Dim result As IAxis = Nothing
				If HasChart Then
					result = itsChart.AxisX
				End If
				Return result
			End Get
		End Property

		<XmlIgnore()> _
		Public ReadOnly Property AxisY() As IAxis Implements IChart.AxisY
			Get
				Dim result As IAxis = Nothing
				If HasChart Then
					result = itsChart.AxisY
				End If
				Return result
			End Get
		End Property

		Public Property ChartType() As ChartType Implements IChart.ChartType
			Get
				' Reads the attached chart's type and falls back to the stored one. The setter
				' writes to only one of the two, so the stored value is left untouched while a
				' chart is attached.
				Dim result As ChartType = itsChartType
				If HasChart Then
					result = itsChart.ChartType
				End If
				Return result
			End Get
			Set(ByVal value As ChartType)
				If HasChart Then
					itsChart.ChartType = value
				Else
					itsChartType = value
				End If
			End Set
		End Property

		<XmlIgnore()> _
		Public Property Title() As String Implements IChart.Title
			Get
				Dim result As String = String.Empty
				If HasChart Then
					result = itsChart.Title
				End If
				Return result
			End Get
			Set(ByVal value As String)
				' With no chart the assignment is discarded and the getter returns an empty
				' string.
				If HasChart Then
					itsChart.Title = value
				End If
			End Set
		End Property

        <XmlIgnore()> _
         Public ReadOnly Property ValueLabels() As System.Collections.IList Implements IChart.ValueLabels
            Get
                Dim result As System.Collections.IList = Nothing
                If HasChart Then
                    result = itsChart.ValueLabels
                End If
                Return result
            End Get
        End Property

        <XmlIgnore()> _
          Public ReadOnly Property SeriesLabels() As System.Collections.IList Implements IChart.SeriesLabels
            Get
                Dim result As System.Collections.IList = Nothing
                If HasChart Then
                    result = itsChart.SeriesLabels
                End If
                Return result
            End Get
        End Property

		<XmlIgnore()> _
		Public Property DataSource() As Object Implements IChart.DataSource
			Get
				Dim result As Object = Nothing
				If HasChart Then
					result = itsChart.DataSource
				End If
				Return result
			End Get
			Set(ByVal value As Object)
				If HasChart Then
					itsChart.DataSource = value
				End If
			End Set
		End Property

		<XmlIgnore()> _
		Public ReadOnly Property HasChart() As Boolean
			Get
				Return (Not Microsoft.VisualBasic.IsNothing(itsChart))
			End Get
		End Property

		<XmlIgnore()> _
		Public Property Dirty() As Boolean Implements IChart.Dirty
			Get
				Dim result As Boolean = False
				If HasChart Then
					result = itsChart.Dirty
				End If
				Return result
			End Get
			Set(ByVal value As Boolean)
				If HasChart Then
					itsChart.Dirty = value
				End If
			End Set
		End Property

		Public Property Start() As System.DateTime Implements IChart.Start
			Get
				Dim result As System.DateTime = itsStartDate
				If HasChart Then
					result = itsChart.Start
				End If
				Return result
			End Get
			Set(ByVal value As System.DateTime)
				If HasChart Then
					itsChart.Start = value
				Else
					itsStartDate = value
				End If
			End Set
		End Property

		Public Property RunLength() As Double Implements IChart.RunLength
			Get
				Dim result As Double = itsRunLength
				If HasChart Then
					result = itsChart.RunLength
				End If
				Return result
			End Get
			Set(ByVal value As Double)
				If HasChart Then
					itsChart.RunLength = value
				Else
					itsRunLength = value
				End If
			End Set
		End Property

		Public Property ClockTime() As Double Implements IChart.ClockTime
			Get
				Dim result As Double = itsClockTime
				If HasChart Then
					result = itsChart.ClockTime
				End If
				Return result
			End Get
			Set(ByVal value As Double)
				If HasChart Then
					itsChart.ClockTime = value
				Else
					itsClockTime = value
				End If
			End Set
		End Property

		''' <summary>
		''' A clock time of zero or more marks a single time, so 0 counts as single and -1 does not.
		''' </summary>
		Public ReadOnly Property HasSingleTime() As Boolean
			Get
				Return ClockTime >= 0
			End Get
		End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' With no chart the update brackets do nothing, so callers need not check HasChart first.
        ''' </summary>
        Public Sub BeginUpdate() Implements IChart.BeginUpdate
            If HasChart Then
                itsChart.BeginUpdate()
            End If
        End Sub

        Public Sub EndUpdate() Implements IChart.EndUpdate
            If HasChart Then
                itsChart.EndUpdate()
            End If
        End Sub

        ''' <summary>
        ''' With no chart this and the other ISynchronizeInvoke calls do not run the delegate and
        ''' return Nothing.
        ''' </summary>
        Public Function BeginInvoke(ByVal method As [Delegate], ByVal args() As Object) As System.IAsyncResult Implements ISynchronizeInvoke.BeginInvoke
            Dim result As System.IAsyncResult = Nothing
            If HasChart Then
                result = itsChart.BeginInvoke(method, args)
            End If
            Return result
        End Function

        Public Function Invoke(ByVal method As [Delegate], ByVal args() As Object) As Object Implements ISynchronizeInvoke.Invoke
            Dim result As Object = Nothing
            If HasChart Then
                result = itsChart.Invoke(method, args)
            End If
            Return result
        End Function

        ''' <summary>
        ''' An event handler given no arguments gets this chart and empty event data, as a control
        ''' hands them on.
        ''' </summary>
        Public Function Invoke(ByVal method As [Delegate]) As Object
            Return Invoke(method, If(TypeOf method Is EventHandler, New Object() {Me, EventArgs.Empty}, New Object() {}))
        End Function

        Public Function EndInvoke(ByVal result As System.IAsyncResult) As Object Implements ISynchronizeInvoke.EndInvoke
            Dim ret As Object = Nothing
            If HasChart Then
                ret = itsChart.EndInvoke(result)
            End If
            Return ret
        End Function

        ''' <summary>
        ''' Both stream calls do nothing without an attached chart. Import and Export instead work
        ''' on the chart passed to them.
        ''' </summary>
        Public Sub Serialize(ByVal stream As System.IO.Stream) Implements IChart.Serialize
            If HasChart Then
                itsChart.Serialize(stream)
            End If
        End Sub

        Public Sub Deserialize(ByVal stream As System.IO.Stream) Implements IChart.Deserialize
            If HasChart Then
                itsChart.Deserialize(stream)
            End If
        End Sub

		Public Sub SetDateRange(ByVal start As System.DateTime, ByVal runLength As Double) Implements IChart.SetDateRange
			If HasChart Then
				' With no chart only Start is stored; the run length argument is not kept.
				itsChart.SetDateRange(start, runLength)
			Else
				Me.Start = start
			End If
		End Sub

		Public Sub SetDefaultDateRange() Implements IChart.SetDefaultDateRange
			' Default range is January 1 of the current year with a run length of 7. It goes
			' through SetDateRange, so when detached only that start date is kept.
			Dim start As New DateTime(DateTime.Today.Year, 1, 1)
			SetDateRange(start, 7)
		End Sub

		''' <summary>
		''' Data moves before the chart is attached: import copies the chart into this object, and
		''' export writes the stored snapshot into the chart. Attaching then raises ChartChanged
		''' with the given chart as the new one.
		''' </summary>
		Public Sub SynronizeWith(ByVal chart As IChart, ByVal import As Boolean)
			If import Then
				Me.Import(chart)
			Else
				Me.Export(chart)
			End If
			Me.Chart = chart
		End Sub

        Public Sub Export(ByVal chart As IChart)
            If Not Microsoft.VisualBasic.IsNothing(itsBuffer) Then
                Dim stream As New System.IO.MemoryStream(itsBuffer)
                chart.Deserialize(stream)
                ' Applied after Deserialize, so the stored range and clock time are the last
                ' values set. With no buffer, nothing is applied at all. A graph read from its file
                ' has no run length (Start, RunLength and ClockTime are not saved), and the chart
                ' then keeps its own range.
                If itsRunLength > 0 Then chart.SetDateRange(itsStartDate, itsRunLength)
                chart.ClockTime = itsClockTime
            End If
        End Sub

        Public Sub Import(ByVal chart As IChart)
            ' Takes content and the four scalar values from the chart passed in, not from any
            ' attached chart. The result is what a later Export restores.
            Dim stream As New System.IO.MemoryStream
            chart.Serialize(stream)
            itsBuffer = stream.ToArray
            itsChartType = chart.ChartType
            itsStartDate = chart.Start
            itsRunLength = chart.RunLength
            itsClockTime = chart.ClockTime
        End Sub

#End Region

#Region "Event Methodes"

        ''' <summary>
        ''' These protected raisers use this ChartInfo as the sender, whatever raised the original
        ''' event.
        ''' </summary>
        Protected Sub OnDirtyChanged(ByVal e As EventArgs)
            RaiseEvent DirtyChanged(Me, e)
        End Sub

        Protected Sub OnChartTypeChanged(ByVal e As ChartTypeChangedEventArgs)
            RaiseEvent ChartTypeChanged(Me, e)
        End Sub

        Protected Sub OnSupportXValuesChanged(ByVal e As EventArgs)
            RaiseEvent SupportXValuesChanged(Me, e)
        End Sub

        Protected Sub OnHasAxisChanged(ByVal e As EventArgs)
            RaiseEvent HasAxisChanged(Me, e)
        End Sub

        Protected Sub OnChartChanged(ByVal e As ChartChangedEventArgs)
            RaiseEvent ChartChanged(Me, e)
        End Sub

        Protected Sub OnDateViewChanged(ByVal e As EventArgs)
            RaiseEvent DateViewChanged(Me, e)
        End Sub

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Passing Nothing does nothing, so the Chart setter can call it for an empty old or new
        ''' value. All five handlers are added or removed together so that none is left attached.
        ''' </summary>
        Private Sub Watch(ByVal chart As IChart, Optional ByVal monitor As Boolean = True)
            If chart Is Nothing Then Exit Sub

            With chart
                If (monitor) Then
                    AddHandler .SupportXValuesChanged, AddressOf OnSupportXValuesChanged
                    AddHandler .HasAxisChanged, AddressOf OnHasAxisChanged
                    AddHandler .ChartTypeChanged, AddressOf OnChartTypeChanged
                    AddHandler .DirtyChanged, AddressOf OnDirtyChanged
                    AddHandler .DateViewChanged, AddressOf OnDateViewChanged
                Else
                    RemoveHandler .SupportXValuesChanged, AddressOf OnSupportXValuesChanged
                    RemoveHandler .HasAxisChanged, AddressOf OnHasAxisChanged
                    RemoveHandler .ChartTypeChanged, AddressOf OnChartTypeChanged
                    RemoveHandler .DirtyChanged, AddressOf OnDirtyChanged
                    RemoveHandler .DateViewChanged, AddressOf OnDateViewChanged
                End If
            End With
        End Sub

        ''' <summary>
        ''' These adapters have the chart events' signature. They discard the chart as sender and
        ''' re-raise through the protected methods, so subscribers see this ChartInfo instead.
        ''' </summary>
        Private Sub OnSupportXValuesChanged(ByVal sender As Object, ByVal e As EventArgs)
            OnSupportXValuesChanged(e)
        End Sub

        Private Sub OnHasAxisChanged(ByVal sender As Object, ByVal e As EventArgs)
            OnHasAxisChanged(e)
        End Sub

        Private Sub OnChartTypeChanged(ByVal sender As Object, ByVal e As ChartTypeChangedEventArgs)
            OnChartTypeChanged(e)
        End Sub

        Private Sub OnDirtyChanged(ByVal sender As Object, ByVal e As EventArgs)
            OnDirtyChanged(e)
        End Sub

        Private Sub OnDateViewChanged(ByVal sender As Object, ByVal e As EventArgs)
            OnDateViewChanged(e)
        End Sub

#End Region

    End Class
#End Region

End Namespace
