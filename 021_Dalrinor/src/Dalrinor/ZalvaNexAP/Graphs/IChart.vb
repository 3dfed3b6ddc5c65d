' Defines the contract a chart control implements, along with the label-step units written to XML
' and the handler signature for chart-type changes. Because IChart inherits ISynchronizeInvoke,
' code on another thread can use InvokeRequired and Invoke to marshal calls onto the chart's own
' thread. The date range is held as a start date plus a run length. It can be set as a pair or
' reset to a default. Dirty, chart type, x-value support, axis presence and the date view each
' raise their own change event.
Imports System.Collections
Imports System.ComponentModel
Imports System.IO

Namespace Dalrinor.ZalvaNexAP.Graphs

    Public Enum LabelStepUnit
        ''' <summary>
        ''' The XmlEnum strings are what appear in serialized XML, so renaming a member keeps saved
        ''' files readable. Changing a string, or a numeric value, breaks files already written.
        ''' </summary>
        <System.Xml.Serialization.XmlEnum("sample")> Sample = 0
        <System.Xml.Serialization.XmlEnum("second")> Second = 1
        <System.Xml.Serialization.XmlEnum("minute")> Minute = 2
        <System.Xml.Serialization.XmlEnum("hour")> Hour = 3
        <System.Xml.Serialization.XmlEnum("day")> Day = 4
        <System.Xml.Serialization.XmlEnum("week")> Week = 5
        <System.Xml.Serialization.XmlEnum("month")> Month = 6
		<System.Xml.Serialization.XmlEnum("year")> Year = 7
    End Enum

    Public Delegate Sub ChartTypeChangedEventHandler(ByVal sender As Object, ByVal e As ChartTypeChangedEventArgs)

    Public Interface IChart
        Inherits System.ComponentModel.ISynchronizeInvoke

#Region " Properties "
        ReadOnly Property HasAxis() As Boolean

        ReadOnly Property SupportXValues() As Boolean

        Property Dirty() As Boolean

        Property Start() As Date
        Property RunLength() As Double
        Property ClockTime() As Double

        ReadOnly Property AxisX() As IAxis
        ReadOnly Property AxisY() As IAxis

        Property ChartType() As ChartType

        Property Title() As String

        ReadOnly Property ValueLabels() As IList

        ReadOnly Property SeriesLabels() As IList

        Property DataSource() As Object
#End Region

#Region " Events "
        Event DirtyChanged As EventHandler
        Event ChartTypeChanged As ChartTypeChangedEventHandler
        Event SupportXValuesChanged As EventHandler
        Event HasAxisChanged As EventHandler
        Event DateViewChanged As EventHandler
#End Region

#Region " Methods "
        Sub BeginUpdate()
        Sub EndUpdate()
        Sub Serialize(ByVal stream As Stream)
        Sub Deserialize(ByVal stream As Stream)

        ''' <summary>
        ''' Takes both values in one call, so Start and RunLength change together rather than
        ''' through two separate property sets.
        ''' </summary>
        Sub SetDateRange(ByVal start As Date, ByVal runLength As Double)
        Sub SetDefaultDateRange()

#End Region

    End Interface

End Namespace
