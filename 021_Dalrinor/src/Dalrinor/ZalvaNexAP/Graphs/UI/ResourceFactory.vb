Option Explicit On
Option Strict On

Imports System.Resources
Imports System.Reflection

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' <summary>
	''' Static class used to access resource strings
	''' </summary>
	''' <remarks></remarks>
	Friend NotInheritable Class ResourceFactory

#Region " private constructor "

		''' <summary>
		''' Initializes a new instance of the <c>ResourceFactory</c> class.
		''' </summary>
		''' <remarks></remarks>
		Private Sub New()
			'prevents instantiation
		End Sub

#End Region

#Region " public properties "

		''' <summary>
		''' Gets the package string resource manager.
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Shared ReadOnly Property ResourceManager() As ResourceManager
			Get
				' The manager is created on first access and reused for every later lookup.
				If itsResourceManager Is Nothing Then
					' This uses the base name "Labels" in this assembly, and a missing resource
					' set throws MissingManifestResourceException on the first GetString, not
					' here.
					itsResourceManager = New ResourceManager("Labels", Assembly.GetExecutingAssembly())
				End If
				Return itsResourceManager
			End Get
		End Property

#End Region

#Region " public methods "

		''' <summary>
		''' Retrieves the specified resource string.
		''' </summary>
		''' <param name="name">The name of the resource string to be retrieved.</param>
		''' <returns>The resource string corresponding to the specified name, or a null reference (Nothing in Visual Basic)
		''' if a resource string with the specified name could not be found.</returns>
		''' <remarks></remarks>
		Public Shared Function GetString(ByVal name As String) As String
			' The lookup uses the current UI culture, and an unknown key returns Nothing.
			Return ResourceManager.GetString(name)
		End Function

		''' <summary>
		''' Returns a formatted string based on the specified resource string.
		''' </summary>
		''' <param name="name">The name of the formatted string to be retrieved from resources.</param>
		''' <param name="arg0">The argument to pass to <see cref="System.String.Format(System.String, System.Object)">String.Format</see>.</param>
		''' <returns>A formatted string based on the specified resource string.</returns>
		''' <remarks></remarks>
		Public Shared Function Format(ByVal name As String, ByVal arg0 As Object) As String
			' An unknown key gives a Nothing format string, so String.Format throws
			' ArgumentNullException. Resource text containing {1} with only this one argument
			' throws FormatException.
			Return String.Format(GetString(name), arg0)
		End Function

		''' <summary>
		''' Returns a formatted string based on the specified resource string.
		''' </summary>
		''' <param name="name">The name of the formatted string to be retrieved from resources.</param>
		''' <param name="arg0">The first argument to pass to <see cref="System.String.Format(System.String, System.Object, System.Object)">String.Format</see>.</param>
		''' <param name="arg1">The second argument to pass to <see cref="System.String.Format(System.String, System.Object, System.Object)">String.Format</see>.</param>
		''' <returns>A formatted string based on the specified resource string.</returns>
		''' <remarks></remarks>
		Public Shared Function Format(ByVal name As String, ByVal arg0 As Object, ByVal arg1 As Object) As String
			' The placeholders in the resource text may only use {0} and {1}.
			Return String.Format(GetString(name), arg0, arg1)
		End Function

		''' <summary>
		''' Returns a formatted string based on the specified resource string.
		''' </summary>
		''' <param name="name">The name of the formatted string to be retrieved from resources.</param>
		''' <param name="arg0">The first argument to pass to <see cref="System.String.Format(System.String, System.Object, System.Object, System.Object)">String.Format</see>.</param>
		''' <param name="arg1">The second argument to pass to <see cref="System.String.Format(System.String, System.Object, System.Object, System.Object)">String.Format</see>.</param>
		''' <param name="arg2">The third argument to pass to <see cref="System.String.Format(System.String, System.Object, System.Object, System.Object)">String.Format</see>.</param>
		''' <returns>A formatted string based on the specified resource string.</returns>
		''' <remarks></remarks>
		Public Shared Function Format(ByVal name As String, ByVal arg0 As Object, ByVal arg1 As Object, ByVal arg2 As Object) As String
			' The placeholders in the resource text may only use {0} to {2}.
			Return String.Format(GetString(name), arg0, arg1, arg2)
		End Function

		''' <summary>
		''' Returns a formatted string based on the specified resource string.
		''' </summary>
		''' <param name="name">The name of the formatted string to be retrieved from resources.</param>
		''' <param name="args">The arguments to pass to <see cref="System.String.Format(System.String, System.Object())">String.Format</see>.</param>
		''' <returns>A formatted string based on the specified resource string.</returns>
		''' <remarks></remarks>
		Public Shared Function Format(ByVal name As String, ByVal ParamArray args() As Object) As String
			' The resource text is always parsed as a format, so literal braces in it must be
			' doubled, as {{ and }}.
			Return String.Format(GetString(name), args)
		End Function

#End Region

#Region " private fields "

		''' <summary>
		''' This is shared by all callers and is never reset once created.
		''' </summary>
		Private Shared itsResourceManager As ResourceManager

#End Region

	End Class

End Namespace
