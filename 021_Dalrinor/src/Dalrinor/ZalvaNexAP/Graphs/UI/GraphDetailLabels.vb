' Holds resource key names for graph name validation, the details view, sampling and graph type
' text.
Option Explicit On 
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	Friend NotInheritable Class GraphDetailLabels

		Public Const EmptyNamePrompt As String = "GraphName.Empty"
		Public Const InvalidCharactersPrompt As String = "GraphName.InvalidChars"
		Public Const NoDescription As String = "GraphDetails.NoDescription"
		''' <summary>
		''' If this key is passed to ResourceFactory.Format and the Labels resources have no entry
		''' by that name, GetString yields Nothing and String.Format throws ArgumentNullException.
		''' </summary>
		Public Const RuntimeInfoFormat As String = "GraphDetails.RuntimeInfo"
		Public Const Statistics As String = "GraphDetails.Statistics"
		Public Const Sampling As String = "GraphDetails.Sampling"
        Public Const IntervalSampling As String = "GraphDetails.Sampling.Interval"
        Public Const EventSampling As String = "GraphDetails.Sampling.Event"
		Public Const GlobalGraph As String = "GraphType.Global"
		Public Const ModelSpecificGraph As String = "GraphType.ModelSpecific"
        Public Const AutoStep As String = "GraphStep.Auto"

	End Class

End Namespace
