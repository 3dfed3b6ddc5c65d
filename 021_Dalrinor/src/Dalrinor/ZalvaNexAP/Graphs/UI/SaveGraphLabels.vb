Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' <summary>
	''' Labels for the save dialog
	''' </summary>
	''' <remarks></remarks>
	Friend NotInheritable Class SaveGraphLabels

		''' <summary>
		''' Resource key name, and the text itself is looked up at runtime.
		''' </summary>
		Public Const ExistingGlobalFormat As String = "SaveGraph.ExistingGlobal"

	End Class

End Namespace
