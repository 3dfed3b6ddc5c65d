' Holds resource key names for restore dialog titles and for restore and load progress text.
Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	Friend NotInheritable Class RestoreDialogLabels

		''' <summary>
		''' Constant name and key differ here: callers refer to ExcludedGraphs, but the lookup uses
		''' the ModelRestore title key.
		''' </summary>
		Public Const ExcludedGraphs As String = "RestoreDialog.Title.ModelRestore"
		Public Const Defaults As String = "RestoreDialog.Title.DefaultRestore"
		Public Const Restoring As String = "RestoreProgress.Restoring"
		Public Const Loading As String = "RestoreProgress.Loading"
		Public Const LoadFormat As String = "RestoreProgress.LoadProgressFormat"
		Public Const RestoreFormat As String = "RestoreProgress.RestoreProgressFormat"
		Public Const PreparingLoad As String = "RestoreProgress.PreparingLoad"
		Public Const PreparingRestore As String = "RestoreProgress.PreparingRestore"

	End Class

End Namespace
