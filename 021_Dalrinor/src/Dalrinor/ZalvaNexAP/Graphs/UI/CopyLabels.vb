' Holds the two resource key names for single and multiple copy text.
Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI
	
	Friend NotInheritable Class CopyLabels

		Public Const SingleCopy As String = "Copy_Format"
		Public Const MultipleCopy As String = "Copy_Multiple_Format"

	End Class

End Namespace
