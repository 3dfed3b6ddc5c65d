Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' <summary>
	''' Form for displaying progress bar.
	''' </summary>
	''' <remarks></remarks>
	Partial Public Class ProgressDisplayer

#Region " constructors "

		''' <summary>
		''' Initializes a new instance of the <c>ProgressDisplayer</c> class.
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()

			MyBase.New()

			' This call is required by the Windows Form Designer.
			InitializeComponent()

		End Sub

#End Region

#Region " public properties "

		''' <summary>
		''' Sets and gets the message label. 
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property Message() As String
			Get
				Return itsMessageLabel.Text
			End Get
			Set(ByVal value As String)
				itsMessageLabel.Text = value
			End Set
		End Property

		''' <summary>
		''' Sets and gets the maximum progress
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property MaximumProgress() As Int32
			Get
				Return itsProgressBar.Maximum
			End Get
			Set(ByVal value As Int32)
				' Set this before Progress, because lowering it below the current value pulls that
				' value down to the new maximum.
				itsProgressBar.Maximum = value
			End Set
		End Property

		''' <summary>
		''' Sets and gets the current progress.
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property Progress() As Int32
			Get
				Return itsProgressBar.Value
			End Get
			Set(ByVal value As Int32)
				' The value must lie between the bar's Minimum and MaximumProgress, or the
				' ProgressBar throws ArgumentOutOfRangeException.
				itsProgressBar.Value = value
			End Set
		End Property

#End Region

	End Class

End Namespace
