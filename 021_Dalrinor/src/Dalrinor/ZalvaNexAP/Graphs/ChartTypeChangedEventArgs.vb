' Carries a chart type before and after a change to event handlers; both values are fixed at
' construction and exposed only through read-only properties.
Imports System

Namespace Dalrinor.ZalvaNexAP.Graphs
	Public Class ChartTypeChangedEventArgs
		Inherits EventArgs
		Private itsOriginalType As ChartType
		Private itsNewType As ChartType

		Public Sub New(ByVal originalValue As ChartType, ByVal newValue As ChartType)
			itsOriginalType = originalValue
			itsNewType = newValue
		End Sub

		Public ReadOnly Property OriginalValue() As ChartType
			Get
				Return itsOriginalType
			End Get
		End Property

		Public ReadOnly Property NewValue() As ChartType
			Get
				Return itsNewType
			End Get
		End Property
	End Class
End Namespace
