Option Explicit On
Option Strict On

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	''' <summary>
	''' This is a Yes/No/Cancel warning, and the caller reads both DialogResult and ShowAgain.
	''' </summary>
	Friend Class NonGenericGlobalGraphMessageBox

#Region " constructors "

		''' <summary>
		''' Initializes a new instance of the <c>NonGenericGlobalGraphMessageBox</c> class.
		''' </summary>
		''' <remarks></remarks>
		Public Sub New()

			MyBase.New()

			' This call is required by the Windows Form Designer.
			InitializeComponent()

			' Add any initialization after the InitializeComponent() call

		End Sub

#End Region

#Region " public properties "

		''' <summary>
		''' Gets and sets whether the message should be shown again.
		''' </summary>
		''' <value></value>
		''' <returns></returns>
		''' <remarks></remarks>
		Public Property ShowAgain() As Boolean
			Get
				' The value is inverted, so a checked box means the message is not shown again.
				Return Not chkDoNotShowAgain.Checked
			End Get
			Set(ByVal value As Boolean)
				chkDoNotShowAgain.Checked = Not value
			End Set
		End Property

#End Region

	End Class

End Namespace
