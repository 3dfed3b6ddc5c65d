' Lets the user pick a file type for each file in an array the caller passes in, writing each
' choice straight into that array. The constructor fills a file combo and a type list, and then
' selects the first file. The two selection handlers keep the list showing, and the array storing,
' the current file's type. Double-clicking a type applies it to every file and closes with OK.
#Region " Imports "

Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Resources
Imports System.IO

#End Region

Namespace ZalvaNexAP.Applications.Compare.Forms
	''' <summary>
	''' Summary of ACAskForFileType.
	''' </summary>
	Partial Public Class ACAskForFileType

		Private MyFiles() As ACFileNameType

		Public Sub New(ByRef theFiles() As ACFileNameType)
			MyBase.New()

			InitializeComponent()

			MyFiles = theFiles
			If MyFiles.Length > 1 Then
				lblExplain.Text = "The file type can't be determined automatically.  " & _
				  "Please select a file type for each file name."
			Else
				lblExplain.Text = "The file type can't be determined automatically.  " & _
				  "Please select a file type for the file name."
			End If

			' The fixed first entry lets a file be marked as having none of the schema types.
			lstFileTypes.Items.Add("NOT_A_STANDARD_AP_FILETYPE")

			Dim TypeName As String
			For Each TypeName In ACEnvironment.GetAPFileSchemaNames()
				lstFileTypes.Items.Add(TypeName)
			Next

			Dim aFile As ACFileNameType
			For Each aFile In MyFiles
				cboFileName.Items.Add(aFile)
			Next

			' Needs at least one file. Setting the index raises the combo's handler, so the list
			' shows the first file's type.
			cboFileName.SelectedIndex = 0
		End Sub

		Private Sub cboFileName_SelectedIndexChanged(ByVal sender As System.Object, _
		  ByVal e As System.EventArgs) _
		  Handles cboFileName.SelectedIndexChanged
			' A type missing from the list clears the selection, so the list handler then sees
			' Nothing and leaves the file unchanged.
			lstFileTypes.SelectedItem = CType(cboFileName.SelectedItem, ACFileNameType).FileType
			ToolTip1.SetToolTip(cboFileName, cboFileName.SelectedItem.ToString())
		End Sub

		Public ReadOnly Property FileNameTypes() As ACFileNameType()
			Get
				Return MyFiles
			End Get
		End Property

		Private Sub lstFileTypes_SelectedIndexChanged(ByVal sender As System.Object, _
		  ByVal e As System.EventArgs) _
		  Handles lstFileTypes.SelectedIndexChanged
			If lstFileTypes.SelectedItem Is Nothing Then Return
			' Indexes the array by the combo position, which matches because the combo was filled
			' in array order.
			MyFiles(cboFileName.SelectedIndex).FileType = lstFileTypes.SelectedItem.ToString()
		End Sub

		Private Sub lstFileTypes_DoubleClick(ByVal sender As System.Object, _
		  ByVal e As System.EventArgs) Handles lstFileTypes.DoubleClick
			Dim i As Integer
			If lstFileTypes.SelectedItem Is Nothing Then Return
			'set all file types to the same one...
			For i = 0 To MyFiles.Length - 1
				MyFiles(i).FileType = lstFileTypes.SelectedItem.ToString()
			Next
			' Closing with OK tells the caller that FileNameTypes now holds the chosen types.
			Me.DialogResult = DialogResult.OK
			Me.Close()
		End Sub

	End Class

End Namespace
