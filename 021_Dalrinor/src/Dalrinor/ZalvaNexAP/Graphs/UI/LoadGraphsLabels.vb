' Holds resource key names for graph loading progress text.
Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	Friend NotInheritable Class LoadGraphsLabels

		Public Const Initial As String = "LoadingGraph.Initial"
		''' <summary>
		''' Only the key text, not the constant name, has to match the resource entry.
		''' </summary>
		Public Const GraphFormat As String = "LoadingGraph.LoadProgressFormat"
		Public Const PopulatingLists As String = "LoadingGraph.PopulatingLists"
		Public Const CheckingBuildLists As String = "LoadingGraph.CheckingGraphBuildLists"

	End Class

End Namespace
