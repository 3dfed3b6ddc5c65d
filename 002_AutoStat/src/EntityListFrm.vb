' Shows a checklist of entity names, pre-checking those named in a comma-space separated string,
' and returns the checked names in that same format. The constructor places the form and fills the
' list, and the two event handlers tie selection to checking.
Imports System.Windows.Forms

Public Class EntityListFrm

    Public Sub New(ByVal theEntityList As List(Of String), ByVal theCheckedList As String, ByVal theStartLocation As Point)
        InitializeComponent()

        Me.Location = theStartLocation

        InitializeCheckedListBox(theEntityList, theCheckedList)
    End Sub


    Public Sub InitializeCheckedListBox(ByVal theList As List(Of String), ByVal theCheckedList As String)

        lstEntities.BeginUpdate()
        lstEntities.Items.Clear()

        ' Splits only on the exact ", " separator, so "A, B" yields A and B, while "A,B" stays one
        ' entry that matches nothing; an empty string checks nothing.
        Dim aCheckedItemList() As String = theCheckedList.Split(New String() {", "}, StringSplitOptions.RemoveEmptyEntries)
        Dim aFound As Boolean
        
        For Each aEntity As String In theList
            aFound = False
            For Each aCheckedEntity In aCheckedItemList
                If aCheckedEntity = aEntity Then
                    aFound = True
                    Exit For
                End If
            Next aCheckedEntity
            lstEntities.Items.Add(aEntity, aFound)
        Next

        lstEntities.EndUpdate()
    End Sub

    Public Function SelectedEntitiesAsString() As String
        Dim aResult As String = String.Empty
        Dim aItem As Object

        ' Joins checked items in list order, so checking A and C gives "A, C"; nothing checked
        ' returns an empty string.
        For Each aItem In lstEntities.CheckedItems
            If aResult = String.Empty Then
                aResult = aItem.ToString
            Else
                aResult = aResult & ", " & aItem.ToString
            End If
        Next
        Return aResult
    End Function

    Private Sub lstEntities_ItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs) Handles lstEntities.ItemCheck
        ' ItemCheck fires before the state changes, hence NewValue.
        If e.NewValue = CheckState.Checked Then
            lstEntities.SelectedIndex = e.Index
        End If
    End Sub

    Private Sub lstEntities_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEntities.SelectedIndexChanged
        ' SelectedIndex is -1 when nothing is selected.
        If lstEntities.SelectedIndex >= 0 AndAlso Not lstEntities.CheckedIndices.Contains(lstEntities.SelectedIndex) Then
            lstEntities.SetItemChecked(lstEntities.SelectedIndex, True)
        End If
    End Sub
End Class
