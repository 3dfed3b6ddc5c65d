' Holds resource key names for interval-based and event-based sampling detail text.
Option Explicit On 
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	Friend NotInheritable Class SamplingDetailLabels

		Public Const IntervalFormat As String = "SamplingDetails.Interval"
		Public Const EventFormat As String = "SamplingDetails.Event"

	End Class

End Namespace
