' Groups resource key names for delete prompts and actions, so callers share one spelling of each
' key.
Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' <summary>
	''' Contains the labels used for graph deletion and exclusion
	''' </summary>
	''' <remarks></remarks>
	Friend NotInheritable Class DeleteGraphLabels

		#Region " public constants "

		Public Const PromptSingleFormat As String = "DeleteGraph.PromptFormat.Single"
		Public Const PromptMultipleFormat As String = "DeleteGraph.PromptFormat.Multiple"
		Public Const ModelSpecific As String = "DeleteGraph.Prompt.ModelGraph"
		''' <summary>
		''' Brackets let the VB keywords Global and Delete serve as constant names.
		''' </summary>
		Public Const [Global] As String = "DeleteGraph.Prompt.GlobalGraph"
		Public Const [Delete] As String = "DeleteGraph.Action"
		Public Const RemoveOrExclude As String = "DeleteGraph.Action.RemoveOrExclude"

		#End Region

	End Class

End Namespace
