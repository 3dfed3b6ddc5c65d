' Turns a fixed step of some time unit into sample offsets, measured in days from a start date,
' and writes that interval and unit into a continuous report definition. Constructors and setters
' require a positive amount and a unit that is a time incrementer, throwing ArgumentException
' otherwise, and a setter that changes either value raises SampleTimesChanged. Unit is excluded
' from XML and is serialized instead through UnitName by its long name. The parameterless
' constructors default to one day.
Imports Dalrinor.ZalvaNexAP.Common
Imports System.Collections
Imports System.Xml.Serialization

Namespace Dalrinor.ZalvaNexAP.Graphs
    Public Class IntervalSampling
        Implements IContinuousReportSampling
        Private itsAmount As Double
        Private itsUnit As DateTimeIncrement

        Public Sub New()
            Me.New(1.0)
        End Sub

        Public Sub New(ByVal amount As Double)
            Me.New(amount, DateTimeIncrement.DAY)
        End Sub

        Public Sub New(ByVal unit As DateTimeIncrement)
            Me.New(1, unit)
        End Sub

        Public Sub New(ByVal amount As Double, ByVal unit As DateTimeIncrement)
            ValidateAmount(amount)
            ValidateUnit(unit)
            itsAmount = amount
            itsUnit = unit
        End Sub

        Public Property Amount() As Double
            Get
                Return itsAmount
            End Get
            Set(ByVal value As Double)
                ' Validation runs only for a new value, so re-assigning the current amount never
                ' throws and never raises the event.
                If itsAmount <> value Then
                    ValidateAmount(value)
                    itsAmount = value
                    OnSampleTimesChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        <XmlIgnore()> _
        Public Property Unit() As DateTimeIncrement
            Get
                Return itsUnit
            End Get
            Set(ByVal value As DateTimeIncrement)
                ' Nothing is mapped to DAY before the comparison, so clearing the unit resets it
                ' to days.
                If value Is Nothing Then value = DateTimeIncrement.DAY
                ' Compares references, so re-assigning the same unit object raises nothing.
                If Not (itsUnit Is value) Then
                    ValidateUnit(value)
                    itsUnit = value
                    OnSampleTimesChanged(EventArgs.Empty)
                End If
            End Set
        End Property

        <XmlElement("Unit")> _
        Public Property UnitName() As String
            Get
                Return Me.Unit.LongName
            End Get
            Set(ByVal value As String)
                ' The lookup result goes through the Unit setter, so a lookup that yields Nothing
                ' falls back to DAY.
                Me.Unit = DateTimeIncrement.FindType(value, NameType.LongName)
            End Set
        End Property

        Public Overridable Function GetSampleTimes(ByVal start As Date, ByVal [end] As Date) As IList Implements IContinuousReportSampling.GetSampleTimes
            Dim itsSampleTimes As New ArrayList
            Me.GetSampleTimes(start, [end], itsSampleTimes)
            Return itsSampleTimes
        End Function

        Public Overridable Sub GetSampleTimes(ByVal start As Date, ByVal [end] As Date, ByVal list As IList) Implements IContinuousReportSampling.GetSampleTimes
            Dim t As Date = start
            ' The start itself is never sampled, and a last step that overshoots the end is
            ' dropped; for example, 4-hour steps from midnight to 10:00 give 4 and 8 hours, which
            ' are about 0.167 and 0.333 days, while 12 hours is discarded.
            While t < [end]
                t = itsUnit.Increment(t, itsAmount)
                If (t <= [end]) Then
                    list.Add(t.Subtract(start).TotalDays)
                End If
            End While
        End Sub

        Public Sub Configure(ByVal contRepDef As APContinuousReportDef) Implements IContinuousReportSampling.Configure
            contRepDef.RepType = APContinuousReportDef.RepTypeKeyword.Interval
            contRepDef.Interval = itsAmount
            ' The unit is written by its short name here, while XML serialization stores it by its
            ' long name.
            contRepDef.IntervalUnits = itsUnit.ShortName
        End Sub

        Private Sub ValidateAmount(ByVal amount As Double)
            If amount <= 0 Then
                Throw New ArgumentException("Interval sample amounts must be greater than 0.", "amount")
            End If
        End Sub

        Private Sub ValidateUnit(ByVal unit As DateTimeIncrement)
            If Not unit.IsTimeIncrementer Then
                Throw New ArgumentException("Interval Samples only accept time units.", "unit")
            End If
        End Sub

        Public Event SampleTimesChanged As EventHandler Implements IContinuousReportSampling.SampleTimesChanged

        Protected Sub OnSampleTimesChanged(ByVal e As EventArgs)
            RaiseEvent SampleTimesChanged(Me, e)
        End Sub
    End Class
End Namespace
