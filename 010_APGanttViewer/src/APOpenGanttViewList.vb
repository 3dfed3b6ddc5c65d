' This dialog shows the titles of the open Gantt views held in the caller's ArrayList, lets the
' user activate one view or close one or more, and reports the chosen view through
' GanttViewToActivate. The list box is filled by walking the same ArrayList, so item positions
' follow its order. Activation depends on that order to tell same-titled views apart, and closing
' views rebuilds the list from the ArrayList afterwards.
Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.Collections

Public Class APOpenGanttViewList

    ' - - Private Members
    Private myOpenGanttViews As ArrayList
    ' - - Public
    Public GanttViewToActivate As APGanttView = Nothing

    ''' <summary>
    ''' The dialog keeps a reference to the caller's ArrayList rather than its own copy, and expects
    ''' at least one open view so that the first item can be selected.
    ''' </summary>
    Public Sub New(ByRef theGanttViewList As ArrayList)
        '----------------------------------------------------------
        MyBase.New()
        '----------------------------------------------------------
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        '------------------------------------------------
        'Add to attributes.
        myOpenGanttViews = theGanttViewList

        PopulateGanttViewsList()

        'Set selection to first item in the list.
        lstGanttViews.SelectedIndex = 0

    End Sub
    Private Sub cmdActivate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdActivate.Click
        Dim aGanttView As APGanttView
        Dim selectedName As String = CStr(lstGanttViews.SelectedItem)
        Dim precedingMatches As Integer = 0
        Dim i As Integer

        ' Counts the items above the selection that have the same title. For example, with items
        ' A, B, A and the third selected, the count is 1, so the loop below skips the first view
        ' titled A and picks the second.
        For i = 0 To lstGanttViews.SelectedIndex - 1
            If CStr(lstGanttViews.Items(i)) = selectedName Then precedingMatches += 1
        Next

        For Each aGanttView In myOpenGanttViews
            ' Views are matched by title, skipping as many matching views as there are
            ' same-titled items above the selected one in the list.
            If aGanttView.Text = selectedName Then
                If precedingMatches = 0 Then
                    GanttViewToActivate = aGanttView
                    Me.DialogResult = System.Windows.Forms.DialogResult.OK
                    Exit For
                End If
                precedingMatches -= 1
            End If
        Next

        ' If no view matches, GanttViewToActivate stays Nothing and DialogResult is left
        ' unchanged.
        Me.Close()

    End Sub
    Private Sub cmdCloseWin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseWin.Click
        Dim selectedIndex As Integer = lstGanttViews.SelectedIndex
        Dim index As Integer
        Dim selectedName As String
        Dim aGanttView As APGanttView = Nothing
        Dim foundIt As Boolean

        ' For each selected title, the first view in the ArrayList with that title is closed.
        For Each index In lstGanttViews.SelectedIndices
            selectedName = CStr(lstGanttViews.Items(index))
            foundIt = False
            For Each aGanttView In myOpenGanttViews
                If aGanttView.Text = selectedName Then
                    foundIt = True
                    Exit For
                End If
            Next
            ' Without foundIt, aGanttView would still hold the last view enumerated after a search
            ' that found no match.
            If foundIt Then aGanttView.Close()
        Next

        'Remove closed views from list.
        lstGanttViews.Items.Clear()
        PopulateGanttViewsList()

        ' Keeps the old selected position, clamped to the last item. For example, if the third of
        ' three items was selected and one is closed, the selection becomes the second of the two
        ' remaining items.
        If lstGanttViews.Items.Count < 1 Then
            'No more remaining views so close this window now.
            Me.Close()
        Else
            'There are still open views to manage.
            If selectedIndex > 0 Then
                If selectedIndex < lstGanttViews.Items.Count Then
                    lstGanttViews.SelectedIndex = selectedIndex
                Else
                    lstGanttViews.SelectedIndex = lstGanttViews.Items.Count - 1
                End If
            Else
                'Previous selected item was the first item so select it now.
                lstGanttViews.SelectedIndex = 0
            End If
        End If

    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub
    ''' <summary>
    ''' Activate requires exactly one selected item, while closing works on any non-empty selection.
    ''' </summary>
    Private Sub lstGanttViews_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstGanttViews.SelectedIndexChanged
        Dim selectedCount As Integer = lstGanttViews.SelectedIndices.Count

        If selectedCount = 1 Then
            cmdActivate.Enabled = True
            cmdCloseWin.Enabled = True
        ElseIf selectedCount > 1 Then
            cmdActivate.Enabled = False
            cmdCloseWin.Enabled = True
        Else
            cmdActivate.Enabled = False
            cmdCloseWin.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Only appends to the list, so a caller that refills it must clear the items first.
    ''' </summary>
    Private Sub PopulateGanttViewsList()
        Dim aGanttView As APGanttView

        For Each aGanttView In myOpenGanttViews
            lstGanttViews.Items.Add(aGanttView.Text)
        Next

    End Sub

End Class
