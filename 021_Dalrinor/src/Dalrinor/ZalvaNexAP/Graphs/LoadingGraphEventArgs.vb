Namespace Dalrinor.ZalvaNexAP.Graphs
	''' <summary>
	''' Names the graph being loaded and its zero-based position among the graphs to load.
	''' </summary>
	Public Class LoadingGraphEventArgs
		Inherits EventArgs
		Private itsGraphName As String
		Private itsIndex As Integer

		Public Sub New(ByVal graphName As String, ByVal index As Integer)
			itsGraphName = graphName
			itsIndex = index
		End Sub

		Public ReadOnly Property GraphName() As String
			Get
				Return itsGraphName
			End Get
		End Property

		Public ReadOnly Property Index() As Integer
			Get
				Return itsIndex
			End Get
		End Property
	End Class
End Namespace
