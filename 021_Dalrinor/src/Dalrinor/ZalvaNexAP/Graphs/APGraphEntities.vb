' Turns a graph's time axis into a series of tick offsets, then into label text. APLabelStepper
' gives callers TimeSpan offsets from the graph's start, one per GetNextTime call while
' HasNextTime holds. For each call it picks between a stepper that walks the graph's sample times
' and one that walks calendar increments from Start to End. APTimeLabeler formats each offset
' through a delegate that its Format property swaps among date, counter, model-second and duration
' text. Reset must be called on the stepper before a pass, since only it rewinds the active inner
' stepper and the zero-tick flag.
#Region "Imports Statements"

Imports System
Imports System.ComponentModel
Imports System.Globalization
Imports System.Threading
Imports System.Xml.Serialization
Imports Dalrinor.ZalvaNexAP.Common

#End Region

Namespace Dalrinor.ZalvaNexAP.Graphs

#Region "APLabelStepper"

	''' <summary>
	''' Both inner steppers live as long as this object and each keeps its own position.
	''' GetInternalStepper chooses which one answers each call, so changing Unit or the graph's
	''' categorical flag in the middle of a pass carries on from the other stepper's position, not
	''' from a fresh start.
	''' </summary>
	Public Class APLabelStepper
        Inherits APGraph.GraphEntity

		' Fields.
		Private itsAmount As Double = 0
		Private itsUnit As LabelStepUnit = LabelStepUnit.Day

		Private itsDateTimeStepper As New DateTimeStepper(Me)
		Private itsSampleStepper As New SampleStepper(Me)

		''' <summary>
		''' True after construction and after Reset, until the next GetNextTime. It lets that first
		''' call emit a zero tick once when the active stepper would not produce one itself.
		''' </summary>
		Private itsInitialStateFlag As Boolean = True

		' Events.
		Public Event AmountChange As EventHandler

		Public Event UnitChange As EventHandler

		' Constructors.
		Public Sub New()
			MyClass.New(Nothing)
		End Sub

		Public Sub New(ByVal graph As APGraph)
			MyBase.New(graph)
		End Sub

		' Properties.
		Public Property Amount() As Double
			Get
				Return itsAmount
			End Get
			Set(ByVal value As Double)
				If value <> itsAmount Then
					itsAmount = value
					OnAmountChange(EventArgs.Empty)
				End If
			End Set
		End Property 'Amount

		Public Property Unit() As LabelStepUnit
			Get
				Return itsUnit
			End Get
			Set(ByVal value As LabelStepUnit)
				If itsUnit <> value Then
					itsUnit = value
					If itsUnit <> LabelStepUnit.Sample Then
						' The enum name is lowercased and looked up as a long name, so Day becomes
						' "day". Sample is skipped because sample stepping uses no increment, and
						' the date stepper keeps its previous increment.
						itsDateTimeStepper.Incrementor = DateTimeIncrement.FindType(itsUnit.ToString().ToLower(), NameType.LongName)
					End If
					OnUnitChange(EventArgs.Empty)
				End If
			End Set
		End Property 'Unit

		''' <summary>
		''' Reports True when no graph is attached. A categorical graph gives False, which forces
		''' the sample stepper whatever Unit says.
		''' </summary>
		Public ReadOnly Property AllowLabelSampleSeperation() As Boolean
			Get
				Dim result As Boolean = True
				If Not Microsoft.VisualBasic.IsNothing(Graph) Then
					result = Not Graph.Categorical
				End If
				Return result
			End Get
		End Property 'AllowLabelSampleSeperation

		Public ReadOnly Property UseCustomSteps() As Boolean
			Get
				Return GetInternalStepper().UseCustomSteps
			End Get
		End Property 'UseCustomSteps

		Public ReadOnly Property StepValue() As Double
			Get
				Return GetInternalStepper().StepValue
			End Get
		End Property 'StepValue

		' Methods.
		Public Function HasNextTime() As Boolean
			Return GetInternalStepper().HasNextTime()
		End Function 'HasNextTime

		''' <summary>
		''' On a non-categorical graph whose stepper has no tick at zero, the first call returns
		''' TimeSpan.Zero without advancing the stepper, so the stepper's own first tick comes on
		''' the second call. The flag is cleared even when no zero is emitted, so this happens at
		''' most once per Reset. The date stepper never reports a zero tick, so on a graph a
		''' date-stepped pass starts with this inserted zero.
		''' </summary>
		Public Function GetNextTime() As TimeSpan
			Dim s As Stepper = GetInternalStepper()
			If itsInitialStateFlag Then
				itsInitialStateFlag = False
				If Not Graph.Categorical AndAlso Not s.HasTimeZero() Then
					Return TimeSpan.Zero
				End If
			End If
			Return s.GetNextTime()
		End Function 'GetNextTime

		Public Sub Reset()
			itsInitialStateFlag = True
			' Rewinds only the stepper that is active at this moment; the other one keeps its
			' position.
			GetInternalStepper().Reset()
		End Sub 'Reset

		Private Function GetInternalStepper() As Stepper
			' Sample stepping wins when the unit is Sample or the graph is categorical. For
			' example, a categorical graph with Unit set to Day still steps by samples.
			If itsUnit = LabelStepUnit.Sample OrElse Not Me.AllowLabelSampleSeperation Then
				Return itsSampleStepper
			Else
				Return itsDateTimeStepper
			End If
		End Function 'GetInternalStepper

		' Events.
		Protected Sub OnAmountChange(ByVal e As EventArgs)
			RaiseEvent AmountChange(Me, e)
		End Sub 'OnAmountChange

		Protected Sub OnUnitChange(ByVal e As EventArgs)
			RaiseEvent UnitChange(Me, e)
		End Sub 'OnUnitChange

		' Nested classes.
		Private MustInherit Class Stepper
			''' <summary>
			''' Back-reference to the owning label stepper, through which subclasses read the graph
			''' and its Start and End.
			''' </summary>
			Protected itsLabelStepper As APLabelStepper

			Protected Sub New(ByVal outerStepper As APLabelStepper)
				itsLabelStepper = outerStepper
			End Sub 'New

			Public ReadOnly Property LabelStepper() As APLabelStepper
				Get
					Return itsLabelStepper
				End Get
			End Property 'LabelStepper

			Public MustOverride Function HasNextTime() As Boolean

			Public MustOverride Function HasTimeZero() As Boolean

			Public MustOverride Function GetNextTime() As TimeSpan

			Public MustOverride Sub Reset()

			Public MustOverride ReadOnly Property UseCustomSteps() As Boolean

			Public MustOverride ReadOnly Property StepValue() As Double

		End Class 'Stepper

		''' <summary>
		''' Walks the graph's sample times by index, or yields the one clock time when the chart
		''' data holds a single time.
		''' </summary>
		Private Class SampleStepper
			Inherits Stepper

			' Fields.
			Private itsCurrentIndex As Integer = 0

			' Constructors.
			Public Sub New(ByVal outerStepper As APLabelStepper)
				MyBase.New(outerStepper)
			End Sub 'New

			' Methods.
			Public Overrides Function HasNextTime() As Boolean
				Dim g As APGraph = Me.itsLabelStepper.Graph
				' A single-time chart yields exactly one tick, so this is true only before the
				' first GetNextTime.
				If g.ChartData.HasSingleTime Then
					Return (itsCurrentIndex = 0)
				Else 
					Return (itsCurrentIndex < g.SampleTimes.Count)
				End If
			End Function 'HasNextTime

			Public Overrides Function HasTimeZero() As Boolean
				Dim g As APGraph = Me.itsLabelStepper.Graph
				If g.ChartData.HasSingleTime Then
					' Zero counts as present only when the single clock time is exactly 0 or 0 is
					' among the sample times. Otherwise the outer GetNextTime inserts its own zero
					' tick.
					Return (g.ChartData.clocktime = 0)
				Else 
					Return g.SampleTimes.Contains(0)
				End If
			End Function 'HasTimeZero

			Public Overrides Function GetNextTime() As TimeSpan
				Dim g As APGraph = Me.itsLabelStepper.Graph
                Dim t As TimeSpan
                ' Worked example of the single-time branch: a clock time of 0.5 becomes 0.5 ×
                ' 864,000,000,000 = 432,000,000,000 ticks, which is a TimeSpan of 12 hours.
                If Not g.ChartData.HasSingleTime Then
                    t = g.SampleTimes.GetAsTimeSpan(itsCurrentIndex)
                Else
                    'The model seconds need to be coerced to TimeSpan. A TimeSpan of 1 day = a modelSeconds of 1.
                    '1 day = 86400000000000 nanoseconds, divided by 100 for the 100 nanosecond
                    '"units" used by TimeSpan.Ticks
                    t = New Timespan(CLng(g.ChartData.clocktime * (86400000000000 / 100)))
                End If
                ' The index advances in both branches, which is what makes a single-time chart
                ' stop after one tick.
                itsCurrentIndex += 1

                Return t

		    End Function 'GetNextTime

			Public Overrides Sub Reset()
				itsCurrentIndex = 0
			End Sub 'Reset

			Public Overrides ReadOnly Property UseCustomSteps() As Boolean
				Get
                    Dim g As APGraph = Me.itsLabelStepper.Graph
                    ' True only for a non-categorical graph whose sample intervals are not
                    ' constant and which is not in single-time mode.
                    Return Not g.Categorical And _
                        Not g.SampleTimes.ConstantIntervals And _
                            Not g.ChartData.HasSingleTime
                End Get
			End Property 'UseCustomSteps

			Public Overrides ReadOnly Property StepValue() As Double
				Get
					Dim g As APGraph = Me.itsLabelStepper.Graph
					' Categorical graphs step one category at a time; otherwise the step is
					' whatever interval SampleTimes reports.
					If g.Categorical Then
                        Return 1
					Else
                        Return g.SampleTimes.Interval
					End If
				End Get
			End Property 'StepValue

		End Class 'SampleStepper

		''' <summary>
		''' Walks calendar time from the label stepper's Start to its End by the current increment
		''' and reports each point as an offset from Start.
		''' </summary>
		Private Class DateTimeStepper
			Inherits Stepper

			' Fields.
			Private itsCurrentTime As DateTime

			''' <summary>
			''' Stays a day step until Unit is set to a value other than Sample.
			''' </summary>
			Private itsIncrementor As DateTimeIncrement = DateTimeIncrement.day

			' Constructors.
			Public Sub New(ByVal outerStepper As APLabelStepper)
				MyBase.New(outerStepper)
			End Sub 'New

			' Properties.
			Public Property Incrementor() As DateTimeIncrement
				Get
					Return itsIncrementor
				End Get
				Set(ByVal value As DateTimeIncrement)
					itsIncrementor = value
				End Set
			End Property 'Incrementor

			' Methods.
			Public Overrides Function HasNextTime() As Boolean
				' The comparison includes End, so a tick that lands exactly on End is still
				' returned.
				Return (ItsCurrentTime.CompareTo(Me.itsLabelStepper.[End]) <= 0)
			End Function 'HasNextTime

			Public Overrides Function HasTimeZero() As Boolean
				' Reset always consumes the tick at Start, so this stepper never yields offset
				' zero.
				Return False
			End Function 'HasTimeZero

			Public Overrides Function GetNextTime() As TimeSpan
				' Returns the current point first and then advances, so each call gives the offset
				' that HasNextTime has just checked.
				Dim t As TimeSpan = ItsCurrentTime.Subtract(Me.itsLabelStepper.Start)
				ItsCurrentTime = ItsIncrementor.Increment(ItsCurrentTime)
				Return t
			End Function 'GetNextTime

			Public Overrides Sub Reset()
				' Must run before any stepping, because until then the current time is DateTime's
				' default value, far before Start. Example: with Start on Jan 1 and a day
				' increment, the current time after Reset is Jan 2, so the first GetNextTime
				' returns one day.
				ItsCurrentTime = Me.itsLabelStepper.Start
				' Skip the first tick mark. 
				GetNextTime()
			End Sub 'Reset

			Public Overrides ReadOnly Property UseCustomSteps() As Boolean
				Get
					' Increments without a fixed tick length need custom steps.
					Return Not ItsIncrementor.IsConstant
				End Get
			End Property 'UseCustomSteps

			Public Overrides ReadOnly Property StepValue() As Double
				Get
					If Not UseCustomSteps Then
						' The step is measured in days. For example, a constant 6-hour increment
						' gives 6 × 36,000,000,000 / 864,000,000,000 = 0.25.
						Return ItsIncrementor.Ticks / TimeSpan.TicksPerDay
					Else
						' Variable increments report an approximate length in days: 365 for year,
						' 30 for month and 0 for any other. Each is matched by reference to the
						' shared increment objects.
						If ItsIncrementor Is DateTimeIncrement.year Then
							Return 365
						End If

						If ItsIncrementor Is DateTimeIncrement.month Then
							Return 30
						End If

						Return 0
					End If 
				End Get
			End Property 'StepValue

		End Class 'DateTimeStepper

	End Class 'APLabelStepper

#End Region

#Region "APTimeLabeler"

	''' <summary>
	''' Holds one chosen label format together with the settings of every format. Each setting
	''' raises its own change event, but only a setting that belongs to the active format also
	''' raises FormatDetailChange.
	''' </summary>
	Public Class APTimeLabeler
        Inherits APGraph.GraphEntity

		' Fields.
		Private itsDateFormatMask As String = "d"

		''' <summary>
		''' Number of decimal places used by the model-seconds format.
		''' </summary>
		Private itsModelSecondPrecision As Integer = 2

		Private itsCounterUnit As DateTimeIncrement = DateTimeIncrement.day

		''' <summary>
		''' Cached offsets from start of each counter-unit boundary, used only for increments
		''' without a constant length. It is rebuilt when it is Nothing or when start or End differ
		''' from the pair stored below.
		''' </summary>
		Private itsCounterUnits As ArrayList

		Private itsCounterUnitsStart As DateTime

		Private itsCounterUnitsEnd As DateTime

		''' <summary>
		''' Starts on duration formatting, matching the initial value of itsLabelerFormat. The
		''' Format setter keeps this delegate and that field in step.
		''' </summary>
		Private itsLabeler As FormatLabelHandler = AddressOf FormatByModelDuration

		Private itsLabelerFormat As TimeLabelFormat = TimeLabelFormat.Duration

		' Events.
		Public Event FormatChange As EventHandler

		Public Event FormatDetailChange As EventHandler

		Public Event CounterUnitChange As EventHandler

		Public Event DateTimeFormatMaskChange As EventHandler

		Public Event ModelSecondPrecisionChange As EventHandler

		' Constructors.
        Public Sub New()
            MyClass.New(Nothing)
        End Sub

        Public Sub New(ByVal graph As APGraph)
            MyBase.New(graph)
        End Sub

		' Methods.
		Public Property DateTimeFormatMask() As String
			Get
				Return itsDateFormatMask
			End Get
			Set(ByVal value As String)
				' Compared with <>, so setting an equal mask raises no events.
				If value <> itsDateFormatMask Then
					itsDateFormatMask = value
					OnDateTimeFormatMaskChange(EventArgs.Empty)

					If itsLabelerFormat = TimeLabelFormat.DateTime Then
						OnFormatDetailChange(EventArgs.Empty)
					End If 
				End If 
			End Set
		End Property 'DateTimeFormatMask

		Public Property ModelSecondPrecision() As Integer
			Get
				Return itsModelSecondPrecision
			End Get
			Set(ByVal value As Integer)
				If value <> itsModelSecondPrecision Then
					itsModelSecondPrecision = value
					OnModelSecondPrecisionChange(EventArgs.Empty)

					If itsLabelerFormat = TimeLabelFormat.ModelSeconds Then
						OnFormatDetailChange(EventArgs.Empty)
					End If 
				End If 
			End Set
		End Property 'ModelSecondPrecision

		<XmlIgnore()> _
		Public Property CounterUnit() As DateTimeIncrement
			Get
				Return itsCounterUnit
			End Get
			Set(ByVal value As DateTimeIncrement)
				' Nothing is coerced to day, so the getter never returns Nothing.
				If value Is Nothing Then
					value = DateTimeIncrement.day
				End If 

				If value IsNot itsCounterUnit Then
					itsCounterUnit = value
					' Forces a recaculating of the referenced DateTime's.
					itsCounterUnits = Nothing
					OnCounterUnitChange(EventArgs.Empty)

					If itsLabelerFormat = TimeLabelFormat.Counter Then
						OnFormatDetailChange(EventArgs.Empty)
					End If 
				End If 
			End Set
		End Property 'CounterUnit

		''' <summary>
		''' The XML form stores the counter unit by its long name, while the increment object itself
		''' is excluded from XML. Reading it back goes through FindType and the CounterUnit setter,
		''' which falls back to day if the lookup yields Nothing.
		''' </summary>
		<XmlElement("CounterUnit")> _
		Public Property CounterUnitName() As String
			Get
				Return CounterUnit.LongName
			End Get
			Set(ByVal value As String)
				CounterUnit = DateTimeIncrement.FindType(value, NameType.LongName)
			End Set
		End Property 'CounterUnitName

		Public Property Format() As TimeLabelFormat
			Get
				Return itsLabelerFormat
			End Get
			Set(ByVal value As TimeLabelFormat)
				' A value outside the four cases below still updates itsLabelerFormat but leaves
				' the previous delegate in place.
				If value <> itsLabelerFormat Then
					itsLabelerFormat = value
					Select Case itsLabelerFormat
						Case TimeLabelFormat.Counter
							itsLabeler = AddressOf FormatByCounter
						Case TimeLabelFormat.DateTime
							itsLabeler = AddressOf FormatByDate
						Case TimeLabelFormat.Duration
							itsLabeler = AddressOf FormatByModelDuration
						Case TimeLabelFormat.ModelSeconds
							itsLabeler = AddressOf FormatByModelSeconds
					End Select 
					OnFormatChange(EventArgs.Empty)
				End If 
			End Set
		End Property 'Format

		Public ReadOnly Property ShowTimeZeroLabel() As Boolean
			Get
				' Only the counter format hides the zero label; FormatByCounter would render a
				' zero offset as counter 0.
				Return (itsLabelerFormat <> TimeLabelFormat.Counter)
			End Get
		End Property 'ShowTimeZeroLabel

		Public Function FormatLabel(ByVal modelTime As TimeSpan) As String
			' Every format receives the graph's current Start, although only the date and counter
			' formats use it.
			Return itsLabeler(modelTime, Me.Start)
		End Function 'FormatLabel

		Public Function FormatByDate(ByVal modelTime As TimeSpan, ByVal start As DateTime) As String
			Return start.Add(modelTime).ToString(itsDateFormatMask)
		End Function 'FormatByDate

		Public Function FormatByCounter(ByVal modelTime As TimeSpan, ByVal start As DateTime) As String
			Dim result As String = String.Empty
			Dim counter As Integer = 0
			' LongName(False) supplies the unit name whose first letter is upper-cased when the
			' label is built below.
			Dim incrementorName As String = itsCounterUnit.LongName(False)
			If itsCounterUnit.IsConstant Then
				' If this incrementor uses a constant tick count then we can
				'     simply divide to determine the appropriate unit.
				Dim dblCounter As Double = CDbl(modelTime.Ticks) / CDbl(itsCounterUnit.Ticks)
				' For a unit named "day", 36 hours gives 1.5, whose ceiling makes "Day 2"; exactly
				' 24 hours gives "Day 1".
				counter = CInt(Math.Ceiling(dblCounter))
			ElseIf modelTime.Ticks > 0 Then
				' If the incrementor uses a DateTime computation then we need to
				'   compute it, then use a sorted list with a binary search to 
				'   find the appropriate counter.
				If Microsoft.VisualBasic.IsNothing(itsCounterUnits) OrElse _
						start.CompareTo(itsCounterUnitsStart) <> 0 OrElse _
						Me.[End].CompareTo(itsCounterUnitsEnd) <> 0 Then
					' Reinitialize our list of DateTime's.
					Dim itemDate As DateTime = start
					itsCounterUnits = New ArrayList()
					Do 
						itemDate = itsCounterUnit.Increment(itemDate)
						' Each entry is the offset of the next boundary from start. The loop runs
						' at least once and stops at the first boundary at or past End, so the
						' last entry reaches End.
						itsCounterUnits.Add(itemDate.Subtract(start))
					Loop While itemDate.CompareTo([End]) < 0
				End If

				' BinarySearch returns either the index of an exact match or the complement of the
				' insertion point. With boundaries at 31 and 59 days, an offset of 40 days is not
				' found, its complement gives 1 and adding one makes counter 2; exactly 31 days
				' matches index 0 and gives 1.
				counter = itsCounterUnits.BinarySearch(modelTime)
				If counter < 0 Then
					counter = Not counter
				End If
				counter += 1
			End If 

            ' A zero offset gives counter 0 and still produces a label. Only a negative counter,
            ' from a negative constant-unit offset such as -1.5 days (ceiling -1), returns an
            ' empty string.
            If counter >= 0 Then
                result = incrementorName.Substring(0, 1).ToUpper() & incrementorName.Substring(1) & " " & _
                    CStr(counter)
            Else
                result = String.Empty
            End If
            Return result
		End Function 'FormatByCounter

		Public Function FormatByModelSeconds(ByVal modelTime As TimeSpan, ByVal start As DateTime) As String
			Dim ts As Double = modelTime.TotalSeconds
			Dim cultureFormat As NumberFormatInfo = Thread.CurrentThread.CurrentCulture.NumberFormat
			' The culture's format is cloned so the precision change affects only this call. For
			' example, 90.5 seconds at precision 2 formats as "90.50" under en-US, and "N" adds
			' group separators to larger values.
			Dim numberFormat As NumberFormatInfo = DirectCast(cultureFormat.Clone(), NumberFormatInfo)
			numberFormat.NumberDecimalDigits = itsModelSecondPrecision
			Return ts.ToString("N", numberFormat)
		End Function 'FormatByModelSeconds

		Public Function FormatByModelDuration(ByVal modelTime As TimeSpan, ByVal start As DateTime) As String
			' The parts are not zero-padded and fractional seconds are dropped, so 1 day, 2 hours,
			' 3 minutes and 4.5 seconds gives "1:2:3:4".
			Return modelTime.Days & ":" & modelTime.Hours & ":" & modelTime.Minutes & ":" & modelTime.Seconds
		End Function 'FormatByModelDuration

		' Events.
		Protected Sub OnFormatChange(ByVal e As EventArgs)
			RaiseEvent FormatChange(Me, e)
		End Sub 'OnFormatChange

		Protected Sub OnFormatDetailChange(ByVal e As EventArgs)
			RaiseEvent FormatDetailChange(Me, e)
		End Sub 'OnFormatDetailChange

		Protected Sub OnCounterUnitChange(ByVal e As EventArgs)
			RaiseEvent CounterUnitChange(Me, e)
		End Sub 'OnCounterUnitChange

		Protected Sub OnDateTimeFormatMaskChange(ByVal e As EventArgs)
			RaiseEvent DateTimeFormatMaskChange(Me, e)
		End Sub 'OnDateTimeFormatMaskChange

		Protected Sub OnModelSecondPrecisionChange(ByVal e As EventArgs)
			RaiseEvent ModelSecondPrecisionChange(Me, e)
		End Sub 'OnModelSecondPrecisionChange

		' Delegates.
		Public Delegate Function FormatLabelHandler(ByVal modelTime As TimeSpan, ByVal start As DateTime) As String
	End Class 'APTimeLabeler

#End Region

End Namespace
