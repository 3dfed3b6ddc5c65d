' Shows a list of strings and lets the user remove the selected ones, collecting each removed
' string in DeleteList for the caller to read after the dialog closes with OK. A find box selects
' the next entry containing its trimmed text, ignoring case, and wraps back to the top. The find
' button is enabled only while the list has entries and the box holds non-blank text. The delete
' button is enabled only while something is selected.
Option Strict On
Option Explicit On 
Imports System.ComponentModel
Imports System.Windows.Forms

Partial Public Class APColorSchemeDelete

    Public Sub New(ByVal theList As ArrayList, ByVal theTitle As String, ByVal theDesc As String)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call 
        Me.Text = theTitle
        lblEntries.Text = theDesc
        Dim x As String
        For Each x In theList
            lstEntries.Items.Add(x)
        Next x
        ' An empty list makes the find box read-only, which keeps the find button disabled through
        ' txtFind_TextChanged.
        txtFind.ReadOnly = (lstEntries.Items.Count < 1)
    End Sub

    ''' <summary>
    ''' Grows across repeated delete clicks, so strings removed by earlier clicks stay in it.
    ''' </summary>
    Private myDeleteList As New ArrayList
    Public ReadOnly Property DeleteList() As ArrayList
        Get
            DeleteList = myDeleteList
        End Get
    End Property
    Private Sub Delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Delete.Click
        Dim x As String
        ' Selected items are copied out first because removing entries while walking SelectedItems
        ' would change that collection mid-loop.
        For Each x In lstEntries.SelectedItems
            myDeleteList.Add(x)
        Next x
        For Each x In myDeleteList
            lstEntries.Items.Remove(x)
        Next x
        txtFind.ReadOnly = (lstEntries.Items.Count < 1)
        ' Refreshes the find button, since ReadOnly may have just changed without the text
        ' changing.
        txtFind_TextChanged(Nothing, Nothing)
    End Sub

    Private Sub cmdOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFind.Click
        Dim i, j As Integer
        Dim theIndices As System.Windows.Forms.ListBox.SelectedIndexCollection
        Try
            theIndices = lstEntries.SelectedIndices()
            If theIndices.Count = 0 Then
                j = -1
            Else
                ' The search resumes after the last selected index; with five entries and index 2
                ' selected, it checks 3 and 4, then wraps to 0 through 2.
                j = theIndices(theIndices.Count - 1)
            End If
            If j < 0 Then
                For i = 0 To lstEntries.Items.Count - 1
                    If lstEntries.Items(i).ToString.ToLower.IndexOf(txtFind.Text.Trim.ToLower) >= 0 Then
                        lstEntries.ClearSelected()
                        lstEntries.SelectedIndex = i
                        Exit Sub
                    End If
                Next i
            Else
                For i = j + 1 To lstEntries.Items.Count - 1
                    If lstEntries.Items(i).ToString.ToLower.IndexOf(txtFind.Text.Trim.ToLower) >= 0 Then
                        lstEntries.ClearSelected()
                        lstEntries.SelectedIndex = i
                        Exit Sub
                    End If
                Next i
                For i = 0 To j
                    If lstEntries.Items(i).ToString.ToLower.IndexOf(txtFind.Text.Trim.ToLower) >= 0 Then
                        lstEntries.ClearSelected()
                        lstEntries.SelectedIndex = i
                        Exit Sub
                    End If
                Next i
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub txtFind_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFind.TextChanged
        If Not txtFind.ReadOnly AndAlso txtFind.Text.Trim <> "" Then
            cmdFind.Enabled = True
        Else
            cmdFind.Enabled = False
        End If
    End Sub

    Private Sub txtFind_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtFind.KeyPress
        ' Enter runs a search and is marked handled so the text box does not process the key
        ' itself.
        If e.KeyChar = ChrW(Keys.Enter) Then
            e.Handled = True
            cmdFind_Click(sender, New System.EventArgs())
        End If
    End Sub

    Private Sub lstEntries_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEntries.SelectedIndexChanged
        Delete.Enabled = (lstEntries.SelectedItems.Count > 0)
    End Sub


End Class
