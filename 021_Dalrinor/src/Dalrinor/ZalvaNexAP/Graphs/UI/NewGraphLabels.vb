Option Explicit On 
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' <summary>
	''' Contains the labels used in the New Graph Dialog
	''' </summary>
	''' <remarks></remarks>
	Friend NotInheritable Class NewGraphLabels

		#Region " public constants "

		''' <summary>
		''' These values are resource key names, not display text, and each must exist in the
		''' resources.
		''' </summary>
		Public Const Name As String = "NewGraph.Name"
		Public Const OverwriteModelSpecific As String = "NewGraph.OverwriteModelSpecific"

		#End Region

	End Class

End Namespace
