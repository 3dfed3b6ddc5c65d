' Extends the standard property-change notification with the property's old and new values, held
' as Object so any property type fits, which means handlers must cast them to the expected type.
Imports System
Imports System.ComponentModel

Namespace Dalrinor.ZalvaNexAP.Graphs
	Public Class ExPropertyChangedEventArgs
		Inherits PropertyChangedEventArgs
		Private itsOriginalValue As Object
		Private itsNewValue As Object

		Public Sub New(ByVal propertyName As String, ByVal originalValue As Object, ByVal newValue As Object)
			MyBase.New(propertyName)
			itsOriginalValue = originalValue
			itsNewValue = newValue
		End Sub

		Public ReadOnly Property OriginalValue() As Object
			Get
				Return itsOriginalValue
			End Get
		End Property

		Public ReadOnly Property NewValue() As Object
			Get
				Return itsNewValue
			End Get
		End Property
	End Class
End Namespace
