' Lets the user edit a value-label format mask while seeing it applied to a fixed set of sample
' statistics. The constructor builds the samples and loads the keyword list. Every change to the
' text box goes through FormatMask, which formats each sample into the preview list and enables OK
' only for a non-empty mask. Keywords are inserted at the caret by the Add button or by a
' double-click, and the resulting text change flows back through the same property.
Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Graphs

Namespace Dalrinor.ZalvaNexAP.Graphs.UI
	<DescriptionAttribute("Dialog for editing value label masks.")> _
	<DesignTimeVisibleAttribute(True)> _
	<ToolboxItemAttribute(True)> _
	Partial Public Class ValueLabelFormatDialog

		Public Sub New()
			MyBase.New()

			' Each sample is a Hashtable keyed by the formatter's field names. The samples mix
			' ShortName and LongName values, and the first has no group entries, which lets the
			' preview show how a mask renders each form and a missing group.
			Dim hshStatInfo As Hashtable
			' The list is filled before InitializeComponent, so a TextChanged raised while the
			' controls are set up already finds the samples when FormatMask rebuilds the preview.
			' itsValues already exists here because field initializers run before the constructor
			' body.
			With itsValues
				hshStatInfo = New Hashtable
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_NAME, "Factory")
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_TYPE, Common.APEntityType.FACTORY.ShortName)
				hshStatInfo.Add(APGraph.ValueLabelFormatter.STATISTIC, Common.APStatistic.WIPLOTCUR.ShortName)
				.Add(hshStatInfo)

				hshStatInfo = New Hashtable
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_NAME, "StnFamA")
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_TYPE, Common.APEntityType.STNFAM.LongName)
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_GROUP_NAME, "Factory")
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_GROUP_TYPE, Common.APEntityType.FACTORY.LongName)
				hshStatInfo.Add(APGraph.ValueLabelFormatter.STATISTIC, Common.APStatistic.UTIL_PERCENT.LongName)
				.Add(hshStatInfo)

				hshStatInfo = New Hashtable
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_NAME, "OperB1")
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_TYPE, Common.APEntityType.STN.ShortName)
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_GROUP_NAME, "OperClassA")
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_GROUP_TYPE, Common.APEntityType.OPERCLASS.ShortName)
				hshStatInfo.Add(APGraph.ValueLabelFormatter.STATISTIC, Common.APStatistic.CYCLECUR.ShortName)
				.Add(hshStatInfo)

				hshStatInfo = New Hashtable
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_NAME, "StnA1")
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_TYPE, Common.APEntityType.STN.LongName)
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_GROUP_NAME, "Factory")
				hshStatInfo.Add(APGraph.ValueLabelFormatter.ENTITY_GROUP_TYPE, Common.APEntityType.FACTORY.LongName)
				hshStatInfo.Add(APGraph.ValueLabelFormatter.STATISTIC, Common.APStatistic.WIPLOTCUR.LongName)
				.Add(hshStatInfo)
			End With

			InitializeComponent()

			' Load keywords.
			lbxKeys.DataSource = APGraph.ValueLabelFormatter.GetKeywords()
		End Sub

#Region " Fields "

		'************************************************************
		'Fields
		'************************************************************
		Private itsFormatMask As String = APGraph.ValueLabelFormatter.DEFAULT_MASK
		''' <summary>
		''' Read on every FormatMask set; if this list were empty, the preview would stay empty.
		''' </summary>
		Private itsValues As New ArrayList
#End Region

		Public Overloads Property FormatMask() As String
			Get
				Return itsFormatMask
			End Get
			Set(ByVal Value As String)
				' Storing first and then writing the text box only when its text differs stops the
				' TextChanged to FormatMaskChanged to FormatMask loop from repeating: the echoed
				' set finds equal text and goes straight on to the preview.
				itsFormatMask = Value

				' Keep the text box showing the mask.
				If txtFormatMask.Text <> Value Then txtFormatMask.Text = Value

				' Update preview list.
				Dim hshStatInfo As Hashtable
				' The preview is rebuilt from scratch on each set, with one line per sample in
				' itsValues order, each produced by the formatter from the current mask.
				With lbxPreview.Items
					.Clear()
					For Each hshStatInfo In itsValues
						.Add(APGraph.ValueLabelFormatter.Format(itsFormatMask, hshStatInfo))
					Next
				End With

				' Update OK button.
				btnOK.Enabled = itsFormatMask.Length > 0
			End Set
		End Property

#Region " Event Handlers "

		'************************************************************
		'Handle event when the user changes the format mask
		'************************************************************
		Private Sub FormatMaskChanged(ByVal sender As Object, ByVal e As EventArgs) _
		 Handles txtFormatMask.TextChanged
			Dim txtSender As System.Windows.Forms.TextBox
			txtSender = sender

			' Routes both user typing and text written by btnAdd_Click into FormatMask.
			FormatMask = txtSender.Text
		End Sub

		'************************************************************
		'Handle clicking the Add button
		'************************************************************
		Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
		 Handles btnAdd.Click
			Dim intPos As Integer
			Dim strKey As String
			Dim strCurrText As String

			' Does nothing when no keyword is selected, which also covers a double-click on an
			' empty part of the list.
			If lbxKeys.SelectedItems.Count > 0 Then
				With txtFormatMask
					strCurrText = .Text
					strKey = lbxKeys.SelectedItem.ToString
					' The keyword goes in at the caret, and any selected text is kept rather than
					' replaced. Example: text "AB", caret 1 and key "XY" give "AXYB", with the
					' caret moved to 3.
					intPos = .SelectionStart

					' The start and end branches build the same string the middle branch would.
					' Setting Text raises TextChanged, so the mask and preview update here, and
					' the caret must be restored afterwards.
					If intPos = strCurrText.Length Then
						' Cursor at end: insert at end.
						.Text = strCurrText & strKey

					ElseIf intPos = 0 Then
						' Cursor at start: insert at beginning.
						.Text = strKey & strCurrText

					Else
						' Insert in middle.
						.Text = strCurrText.Substring(0, intPos) & strKey & _
										strCurrText.Substring(intPos, strCurrText.Length - intPos)
					End If

					'Reset selection.
					.SelectionStart = intPos + strKey.Length

					' Make sure cursor appears.
					.Focus()
				End With
			End If
		End Sub

		'************************************************************
		'Handle change of keyword list selection by enabling the Add button.
		'************************************************************
		Private Sub lbxKeys_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
		 Handles lbxKeys.SelectedIndexChanged
			' Add is usable only while a keyword is selected.
			btnAdd.Enabled = lbxKeys.SelectedItems.Count > 0
		End Sub

		'************************************************************
		'Handle double-clicking on the keyword list selection by invoking the Add button behavior.
		'************************************************************
		Private Sub lbxKeys_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
		 Handles lbxKeys.DoubleClick
			' Reuses the Add logic, including its selection check.
			btnAdd_Click(sender, e)
		End Sub

#End Region ' Event Handlers

	End Class
End Namespace
