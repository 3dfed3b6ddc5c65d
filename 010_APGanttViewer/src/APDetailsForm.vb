' Shows a list of Gantt event details and lets the user search it, switch two time columns between
' date-time and seconds, and save the rows as tab-separated text. The owning APGanttView is passed
' to the constructor. When saving, the form reads that view's GanttContainerList to choose a file
' encoding, and on closing it calls the view's ResetDetailsFormToNothing. The search makes two
' passes, each starting after the last selected row and wrapping round: first on each item's
' leading text, then on subitems 4 and 5. Pressing Enter in the find box runs the same search as
' the Find button.
Imports System.Diagnostics.CodeAnalysis
Imports System.IO
Imports System.ComponentModel
Imports ZalvaNexAP.Applications.Common
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Gantt.Controls

Public Class APDetailsForm

#Region "Variables"
    ''' <summary>
    ''' Owning view, used to choose the encoding when saving and notified when the form closes.
    ''' </summary>
    Private myGanttView As APGanttView
    ''' <summary>
    ''' While empty, the save dialog is given no starting folder.
    ''' </summary>
    Private myDefaultDir As String = ""
#End Region

    Sub New(ByVal theGanttView As APGanttView)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        myGanttView = theGanttView

    End Sub

#Region "Properties"
    Public Property DefaultDir() As String
        Get
            Return myDefaultDir
        End Get
        Set(ByVal value As String)
            ' Only the folder part of the assigned path is kept, so assigning C:\data\run.log
            ' stores C:\data, and Get returns that folder rather than the value that was set.
            myDefaultDir = Path.GetDirectoryName(value)
        End Set
    End Property
#End Region

#Region "Details Form Handling Code"
    Private Sub lstDetails_ItemSelectionChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemSelectionChangedEventArgs) Handles lstDetails.ItemSelectionChanged
        If lstDetails.SelectedItems.Count > 0 Then
            ' Shows the text of the selected item's last subitem; when several items are selected,
            ' only the first selected one is used.
            Me.txtUserMsg.Text = lstDetails.SelectedItems(0).SubItems(lstDetails.SelectedItems(0).SubItems.Count - 1).Text
        Else
            Me.txtUserMsg.Text = String.Empty
        End If
    End Sub

    Private Sub cmdFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFind.Click

        Dim myCurrentItem As Integer
        Dim mySelectedIndices As ListView.SelectedIndexCollection

        'Primary Backdoor
        If txtFind.Text = "SLC5245Yeager" AndAlso APConstants.SLCDisplayed = False Then
            ' Runs only while the shared SLCDisplayed flag is False, and the called method sets it
            ' True, so entering the same text again does not reopen the form while the flag stays
            ' set; the search below runs either way.
            DisplaySLC5245Yeager()
        End If

        ' Any exception during the search is swallowed, so the selection stays as far as the
        ' search got.
        Try
            'Get the last selected item if it exists
            mySelectedIndices = lstDetails.SelectedIndices

            If mySelectedIndices.Count = 0 Then
                myCurrentItem = -1
            Else
                ' The search starts after the last entry in the selected-index collection; for
                ' example, with rows 2 and 5 selected it begins at row 6.
                myCurrentItem = mySelectedIndices(mySelectedIndices.Count - 1)
            End If

            'First check for beginning text
            If myCurrentItem < 0 Then
                For i As Integer = 0 To lstDetails.Items.Count - 1
                    If FoundMatchingItem(lstDetails.Items(i)) Then Exit Sub
                Next
            Else
                ' Searches from the next row to the end, then wraps from row 0 through the current
                ' row. With 10 rows and row 7 selected, the order is 8, 9, 0 to 7, so the current
                ' row is checked last and a repeated Find moves on to the next match.
                For i As Integer = myCurrentItem + 1 To lstDetails.Items.Count - 1
                    If FoundMatchingItem(lstDetails.Items(i)) Then Exit Sub
                Next
                For i As Integer = 0 To myCurrentItem
                    If FoundMatchingItem(lstDetails.Items(i)) Then Exit Sub
                Next
            End If

            'Second check for matches inside the string
            If myCurrentItem < 0 Then
                ' This pass runs only when no item's text starts with the find text, so a
                ' leading-text match anywhere in the list wins over a subitem match closer to the
                ' current row.
                For i As Integer = 0 To lstDetails.Items.Count - 1
                    If FoundMatchingSubItem(lstDetails.Items(i)) Then Exit Sub
                Next
            Else
                For i As Integer = myCurrentItem + 1 To lstDetails.Items.Count - 1
                    If FoundMatchingSubItem(lstDetails.Items(i)) Then Exit Sub
                Next
                For i As Integer = 0 To myCurrentItem
                    If FoundMatchingSubItem(lstDetails.Items(i)) Then Exit Sub
                Next
            End If


        Catch ex As Exception
        End Try


    End Sub

    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        SaveDetailsToTextFile()
    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        [Close]()
    End Sub
    Private Sub APDetailsForm_Closing(ByVal sender As System.Object, ByVal e As CancelEventArgs) Handles MyBase.Closing
        ' Clears the owning view's link to this form whenever the form closes, whether by the
        ' Close button or otherwise.
        myGanttView.ResetDetailsFormToNothing()
    End Sub
    Private Sub txtFind_TextChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        ' Text that is only whitespace disables Find, in line with the Trim that both match
        ' functions apply to the find text.
        If txtFind.Text.Trim <> "" Then
            cmdFind.Enabled = True
        Else
            cmdFind.Enabled = False
        End If
    End Sub
    Private Sub txtFind_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        If e.KeyChar = vbCr Then
            ' Marks Enter as handled so the text box does not process the key itself.
            e.Handled = True
            cmdFind_Click(sender, New System.EventArgs)
        End If
    End Sub
    Private Sub lstDetails_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lstDetails.ColumnClick
        ConvertColumnDisplay(e.Column)
    End Sub
    'Tests for a match in the text itself and returns true and selects item if a match was found
    Private Function FoundMatchingItem(ByVal theItem As ListViewItem) As Boolean

        'Return false if the text is not found
        If (theItem.Text.ToLower.StartsWith(txtFind.Text.Trim.ToLower)) Then
            ' The comparison ignores case and uses the trimmed find text; a match replaces the
            ' whole selection with this one item and scrolls it into view.
            lstDetails.SelectedItems.Clear()
            theItem.Selected = True
            theItem.EnsureVisible()
            Return True
        End If

        Return False

    End Function
    'Tests for a match in the subtext and returns true and selects item if a match was found
    Private Function FoundMatchingSubItem(ByVal theItem As ListViewItem) As Boolean

        ' Items with five or fewer subitems never match in this pass.
        Dim isFound As Boolean = False

        'Last subitem is the user message
        If theItem.SubItems.Count > 4 Then
            'Check to see if the beginning of the event state matches
            If theItem.SubItems(4).Text.ToLower.StartsWith(txtFind.Text.Trim.ToLower) Then
                isFound = True
            ElseIf theItem.SubItems.Count > 5 AndAlso theItem.SubItems(5).Text.ToLower.LastIndexOf(txtFind.Text.Trim.ToLower) > -1 Then
                isFound = True
            End If

            'Return false if the text is not found
            If isFound Then
                lstDetails.SelectedItems.Clear()
                theItem.Selected = True
                theItem.EnsureVisible()
            End If
        End If

        Return isFound

    End Function
    Private Sub SaveDetailsToTextFile()
        Dim myContainer As APGanttContainer

        Dim mySaveFileDialog As New SaveFileDialog
        mySaveFileDialog.Filter = "Text Files (*.txt)|*.txt|All files (*.*)|*.*"
        mySaveFileDialog.FilterIndex = 1
        If myDefaultDir <> "" AndAlso Directory.Exists(myDefaultDir) Then
            mySaveFileDialog.InitialDirectory = myDefaultDir
        End If
        mySaveFileDialog.FileName = "selected.txt"
        'Make the save dialog visible
        If mySaveFileDialog.ShowDialog() = DialogResult.OK Then

            'Reset Progress Bar
            ProgressBar1.Value = 0
            ' Maximum is the last row index, because the loop sets Value to each index from 0;
            ' Math.Max keeps it at 0 for an empty list.
            ProgressBar1.Maximum = Math.Max(lstDetails.Items.Count - 1, 0)

            ' The progress bar takes the find box's place while writing; the Finally block below
            ' swaps them back.
            txtFind.Visible = False
            ProgressBar1.Visible = True

            'Determine the highest valued encoding format if encoding formats differ
            Dim myDefaultEncode As System.Text.Encoding = Nothing
            ' Starts with the first container's encoding and switches to the first later container
            ' whose encoding name is "Unicode". With no containers, the writer uses StreamWriter's
            ' default encoding.
            For Each myContainer In myGanttView.GanttContainerList
                If myDefaultEncode Is Nothing Then
                    myDefaultEncode = myContainer.EncodingFormat
                ElseIf myContainer.EncodingFormat.EncodingName = "Unicode" Then
                    myDefaultEncode = myContainer.EncodingFormat
                    Exit For
                End If
            Next

            Dim myStreamWriter As StreamWriter
            Try
                If myDefaultEncode Is Nothing Then
                    ' False means an existing file is overwritten rather than appended to.
                    myStreamWriter = New StreamWriter(mySaveFileDialog.FileName, False)
                Else
                    myStreamWriter = New StreamWriter(mySaveFileDialog.FileName, False, myDefaultEncode)
                End If
            Catch FSExcept As Exception

                MsgBox(APMessages.CantOpenFile(mySaveFileDialog.FileName) + vbNewLine + FSExcept.Message, MsgBoxStyle.Critical, "Contoso SimGanttViewer")

                ' Leaves without writing anything when the file cannot be opened.
                Exit Sub
            End Try

            'Record the save information
            Try
                'Record the number of columns displayed
                Dim myColumnCount As Integer = lstDetails.Columns.Count

                'Record the first column--no tab before the column
                myStreamWriter.Write(lstDetails.Columns(0).Text)

                ' Header row: column titles joined by tabs with no tab before the first, ended by
                ' the writer's NewLine.
                For myColumnIndex As Integer = 1 To lstDetails.Columns.Count - 1
                    myStreamWriter.Write(vbTab + lstDetails.Columns(myColumnIndex).Text)
                Next
                myStreamWriter.Write(myStreamWriter.NewLine)

                For myItemVal As Integer = 0 To lstDetails.Items.Count - 1
                    ProgressBar1.Value = myItemVal
                    Dim myItem As ListViewItem = lstDetails.Items(myItemVal)

                    'Record the first column--no tab before the column
                    myStreamWriter.Write(myItem.Text)

                    ' Each row is written like the header but from the item's own subitems, so its
                    ' number of fields follows its subitem count.
                    For mySubItemVal As Integer = 1 To myItem.SubItems.Count - 1
                        myStreamWriter.Write(vbTab + myItem.SubItems(mySubItemVal).Text)
                    Next
                    myStreamWriter.Write(myStreamWriter.NewLine)
                Next
            Catch ex As Exception

                MsgBox(APMessages.ErrorDuringWrite(mySaveFileDialog.FileName) + vbNewLine + ex.Message, MsgBoxStyle.Critical, "Contoso SimGanttViewer")

            Finally
                ' Errors while flushing or closing are ignored, so the find box and progress bar
                ' are still restored.
                Try
                    myStreamWriter.Flush()
                    myStreamWriter.Close()
                Catch ex As Exception
                End Try
                txtFind.Visible = True
                ProgressBar1.Visible = False
            End Try
        End If

    End Sub
    Private Sub ConvertColumnDisplay(ByVal theColumn As Integer)

        ' Only columns 1 and 2 can be switched; a click on any other column does nothing.
        If theColumn <> 1 AndAlso theColumn <> 2 Then
            Exit Sub
        End If

        Dim doDateTime As Boolean = True
        If theColumn = 1 Then
            ' The header text records the current mode. A column titled "Event Start" switches to
            ' seconds and is renamed; any other title switches the column back to date-time.
            If lstDetails.Columns(theColumn).Text = "Event Start" Then
                lstDetails.Columns(theColumn).Text = "Start Seconds"
                doDateTime = False
            Else
                lstDetails.Columns(theColumn).Text = "Event Start"
            End If
        ElseIf theColumn = 2 Then
            If lstDetails.Columns(theColumn).Text = "Event End" Then
                lstDetails.Columns(theColumn).Text = "End Seconds"
                doDateTime = False
            Else
                lstDetails.Columns(theColumn).Text = "Event End"
            End If
        End If

        For Each myListViewItem As ListViewItem In lstDetails.Items
            ' Each subitem in the column must be an APListViewSubItem, which holds both forms of
            ' the time; CType throws for any other subitem type.
            Dim mySubItem As APListViewSubItem = CType(myListViewItem.SubItems(theColumn), APListViewSubItem)
            If doDateTime Then
                mySubItem.Text = mySubItem.DateTime
            Else
                mySubItem.Text = mySubItem.Seconds
            End If
        Next
    End Sub
    Private Sub DisplaySLC5245Yeager()
        Try
            'Set the constant to true because secondary backdoor
            APConstants.SLCDisplayed = True
            Dim mySLCForm As New APSLC5245Yeager
            mySLCForm.Show()
        Catch ex As Exception
            'Do not interrupt the user for error in the backdoor
        End Try
    End Sub
#End Region

End Class
