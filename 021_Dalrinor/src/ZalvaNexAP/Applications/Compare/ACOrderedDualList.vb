' Builds two parallel lists that line up items from a left and a right side row by row for a
' side-by-side comparison, with Nothing or an empty string standing in for the side that has no
' counterpart. The entity constructor pairs items by name when the left entity is Unique and
' NormalizedCompare, and otherwise by a longest common subsequence of their ToString text. The
' list constructor either keeps the left order and matches equal names, or runs a longest common
' subsequence on item equality. Every add appends to both lists at once, so index i of each list
' is one row, read back through GetEntity or GetEntry.
Imports ZalvaNexAP.Applications.Compare.Controls

Namespace ZalvaNexAP.Applications.Compare
Public Class ACOrderedDualList
    ''' <summary>
    ''' Index 0 holds the left column and index 1 the right; both stay the same length because every
    ''' add appends to both.
    ''' </summary>
    Private MyLists(1) As ArrayList

#Region "Sub New"
    ''' <summary>
    ''' aPD is only used when ShowProgress is True, so it may be Nothing otherwise; either entity
    ''' may be Nothing.
    ''' </summary>
    Public Sub New(ByRef LEntity As APDataFileEntity, ByRef REntity As APDataFileEntity, ByVal ShowProgress As Boolean, ByRef aPD As ACProgressDisplay)
        MyLists(0) = New ArrayList
        MyLists(1) = New ArrayList
        GenerateOrderedList(LEntity, REntity, ShowProgress, aPD)
    End Sub

    ''' <summary>
    ''' UseLCS chooses between an ordered match with gap rows and a match that keeps the left order
    ''' and puts unmatched right items last.
    ''' </summary>
    Public Sub New(ByRef LList As ArrayList, ByRef RList As ArrayList, ByVal UseLCS As Boolean)
        MyLists(0) = New ArrayList
        MyLists(1) = New ArrayList
        If UseLCS Then
            GenerateListUsingLCS(LList, RList)
        Else
            GenerateOptionListLeftDefinedOrder(LList, RList)
        End If
    End Sub
#End Region

#Region "Interface"
    Public Sub AddEntity(ByVal LObject As Object, ByVal RObject As Object)
        MyLists(0).Add(LObject)
        MyLists(1).Add(RObject)
    End Sub

    ''' <summary>
    ''' Which is used directly as the list index, so a Side value must be 0 or 1. An Index past the
    ''' end returns Nothing instead of throwing, but a negative Index still reaches the ArrayList,
    ''' which throws.
    ''' </summary>
    Public Function GetEntity(ByVal Which As Side, ByVal Index As Integer) As Object
        If Index > MyLists(Which).Count - 1 Then Return Nothing
        Return MyLists(Which).Item(Index)
    End Function

    Public Sub AddEntry(ByVal LEntry As Object, ByVal REntry As Object)
        MyLists(0).Add(LEntry)
        MyLists(1).Add(REntry)
    End Sub

    Public Function GetEntry(ByVal Which As Side, ByVal Index As Integer) As Object
        If Index > MyLists(Which).Count - 1 Then Return Nothing
        Return MyLists(Which).Item(Index)
    End Function

    ''' <summary>
    ''' The left count is the row count, since both lists always grow together.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return MyLists(0).Count
        End Get
    End Property

#End Region

#Region "Generate"
    ''' <summary>
    ''' With one entity missing, every item of the other becomes a one-sided row; otherwise it runs
    ''' the optional first-item pairing, then name matching or the LCS, and finally puts back any
    ''' first items it took out.
    ''' </summary>
    Private Sub GenerateOrderedList(ByRef LEntity As APDataFileEntity, ByRef REntity As APDataFileEntity, ByVal ShowProgress As Boolean, ByRef aPD As ACProgressDisplay)
        Dim AllItems((1)) As Object
        AllItems(0) = Nothing
        AllItems(1) = Nothing

        ' With no left entity, each right item becomes a row with Nothing on the left, in right
        ' order.
        If IsNothing(LEntity) Then
            If ShowProgress Then
                aPD.InitProgressBar(ACProgressDisplay.ProgressType.Generate, REntity.AllItems.Count)
                aPD.SetEntityName(REntity.Name)
            End If
            For Each AllItems(1) In REntity.AllItems
                AddEntity(Nothing, AllItems(1))
                If ShowProgress Then aPD.IncrementProgress(ACProgressDisplay.ProgressType.Generate, 1)
            Next
            If ShowProgress Then aPD.ProgressFinished(ACProgressDisplay.ProgressType.Generate)
        ElseIf IsNothing(REntity) Then
            If ShowProgress Then
                aPD.InitProgressBar(ACProgressDisplay.ProgressType.Generate, LEntity.AllItems.Count)
                aPD.SetEntityName(LEntity.Name)
            End If
            For Each AllItems(0) In LEntity.AllItems
                AddEntity(AllItems(0), Nothing)
                If ShowProgress Then aPD.IncrementProgress(ACProgressDisplay.ProgressType.Generate, 1)
            Next
            If ShowProgress Then aPD.ProgressFinished(ACProgressDisplay.ProgressType.Generate)
        Else
            ' Without auto-align, the first items of both sides always form one row, even if they
            ' differ. RemoveAt takes them out of the entities' own AllItems lists while the rest is
            ' paired, and they are put back at the end.
            Dim LFirst As Object = Nothing, RFirst As Object = Nothing
            If LEntity.AutoAlign = False Then
                If LEntity.AllItems.Count > 0 Then
                    AllItems(0) = LEntity.AllItems(0)
                    LFirst = AllItems(0)
                    LEntity.AllItems.RemoveAt(0)
                End If
                If REntity.AllItems.Count > 0 Then
                    AllItems(1) = REntity.AllItems(0)
                    RFirst = AllItems(1)
                    REntity.AllItems.RemoveAt(0)
                End If
                ' If both lists were empty this adds a row of two Nothings, because AllItems
                ' starts as Nothing on both sides; if only one side has items, its first item is
                ' paired with Nothing.
                AddEntity(AllItems(0), AllItems(1))
            End If

            ' Works on what remains after the first items were removed, so with auto-align off a
            ' one-item side counts as empty here.
            If LEntity.AllItems.Count > 0 AndAlso REntity.AllItems.Count > 0 Then
                ' Right items are indexed by Name twice: in a Hashtable for lookup, and in a
                ' Collection that tracks, in right order, which of them are still unmatched. Both
                ' Add calls throw on a repeated key, so right names must be distinct.
                If LEntity.Unique AndAlso LEntity.NormalizedCompare Then
                    Dim MyCollection As New Collection
                    Dim MyHashTable As New Hashtable
                    For Each AllItems(1) In REntity.AllItems
                        MyCollection.Add(AllItems(1), AllItems(1).Name)
                        MyHashTable.Add(AllItems(1).name, AllItems(1))
                    Next
                    If ShowProgress Then
                        ' The progress bar counts only left items; the trailing right-only rows
                        ' are not counted.
                        aPD.InitProgressBar(ACProgressDisplay.ProgressType.Generate, LEntity.AllItems.Count)
                        aPD.SetEntityName(LEntity.Name)
                    End If
                    For Each AllItems(0) In LEntity.AllItems
                        If ShowProgress Then aPD.IncrementProgress(ACProgressDisplay.ProgressType.Generate, 1)
                        Try
                            ' Hashtable.Item returns Nothing for an unknown name, so an unmatched
                            ' left item is paired with Nothing. If Remove fails, the Catch only
                            ' skips it, and the row is still added with whatever AllItems(1)
                            ' holds.
                            AllItems(1) = MyHashTable.Item(AllItems(0).Name)
                            If Not IsNothing(AllItems(1)) Then MyCollection.Remove(AllItems(0).Name)
                        Catch ex As Exception
                        End Try
                        AddEntity(AllItems(0), AllItems(1))
                    Next
                    AllItems(0) = Nothing
                    ' Whatever is still in the Collection had no left partner, so those items
                    ' follow as right-only rows in their original order. Example: left a,b and
                    ' right b,c give rows a|Nothing, b|b, Nothing|c.
                    For Each AllItems(1) In MyCollection
                        AddEntity(AllItems(0), AllItems(1))
                    Next
                    If ShowProgress Then aPD.ProgressFinished(ACProgressDisplay.ProgressType.Generate)
                Else
                    GenerateEntityListUsingLCS(LEntity, REntity, ShowProgress, aPD)
                End If
            ElseIf LEntity.AllItems.Count = 0 Then
                If ShowProgress Then
                    aPD.InitProgressBar(ACProgressDisplay.ProgressType.Generate, REntity.AllItems.Count)
                    aPD.SetEntityName(REntity.Name)
                End If
                For Each AllItems(1) In REntity.AllItems
                    AddEntity(Nothing, AllItems(1))
                    If ShowProgress Then aPD.IncrementProgress(ACProgressDisplay.ProgressType.Generate, 1)
                Next
                If ShowProgress Then aPD.ProgressFinished(ACProgressDisplay.ProgressType.Generate)
            ElseIf REntity.AllItems.Count = 0 Then
                If ShowProgress Then
                    aPD.InitProgressBar(ACProgressDisplay.ProgressType.Generate, LEntity.AllItems.Count)
                    aPD.SetEntityName(LEntity.Name)
                End If
                For Each AllItems(0) In LEntity.AllItems
                    AddEntity(AllItems(0), Nothing)
                    If ShowProgress Then aPD.IncrementProgress(ACProgressDisplay.ProgressType.Generate, 1)
                Next
                If ShowProgress Then aPD.ProgressFinished(ACProgressDisplay.ProgressType.Generate)
            End If
            ' Putting the first items back at index 0 returns each entity's AllItems to its
            ' original order.
            If Not IsNothing(RFirst) Then REntity.AllItems.Insert(0, RFirst)
            If Not IsNothing(LFirst) Then LEntity.AllItems.Insert(0, LFirst)
        End If
    End Sub

    ''' <summary>
    ''' Aligns entity items by a longest common subsequence of their ToString text. The longer list
    ''' supplies the rows and the shorter one the columns. uLRSwap is True when the rows are the
    ''' left entity, and every AddEntity below branches on it so that left items always land on the
    ''' left.
    ''' </summary>
    Private Sub GenerateEntityListUsingLCS(ByRef LEntity As APDataFileEntity, ByRef REntity As APDataFileEntity, ByVal ShowProgress As Boolean, ByRef aPD As ACProgressDisplay)
        Dim uSR, uSC As Integer

        Dim uLRSwap As Boolean
        Dim uRow As Integer
        Dim uCol As Integer
        Dim uCurrEntry As SequenceEntry
        Dim uLItemList, uRItemList As ArrayList
        Dim CurrLevel As Integer
        Dim uRowTotalCount As Integer

        If LEntity.AllItems.Count > REntity.AllItems.Count Then
            uRowTotalCount = LEntity.AllItems.Count
            uLItemList = LEntity.AllItems
            uRItemList = REntity.AllItems
            uLRSwap = True
        Else
            uRowTotalCount = REntity.AllItems.Count
            uLItemList = REntity.AllItems
            uRItemList = LEntity.AllItems
            uLRSwap = False
        End If

        ' Two rolling rows sized to the longer count plus one. Because uCol+1 reaches at most the
        ' shorter count, the extra slot serves as the sentinel past the last column.
        Dim uItems(uRowTotalCount) As SequenceEntry
        Dim uUseTheseItems() As SequenceEntry
        Dim uPrevItems(uRowTotalCount) As SequenceEntry

        For CurrLevel = 0 To uRowTotalCount
            uItems(CurrLevel) = New SequenceEntry
            uPrevItems(CurrLevel) = New SequenceEntry
        Next

        If ShowProgress Then
            aPD.InitProgressBar(ACProgressDisplay.ProgressType.Generate, uRowTotalCount)
            aPD.SetEntityName(LEntity.Name)
        End If
        ' Rows and columns run backwards, so uItems(uCol) ends as the best chain for the suffixes
        ' starting at uRow and uCol, while uPrevItems holds the same for row uRow+1.
        For uRow = uLItemList.Count - 1 To 0 Step -1
            If ShowProgress Then aPD.IncrementProgress(ACProgressDisplay.ProgressType.Generate, 1)
            For uCol = uRItemList.Count - 1 To 0 Step -1
                If uLItemList.Item(uRow).ToString = uRItemList.Item(uCol).ToString Then
                    ' A match starts a new entry linked to the best chain for the suffixes after
                    ' both items, so PrevEntry leads to later indices.
                    uItems(uCol) = New SequenceEntry(uRow, uCol, uPrevItems(uCol + 1))
                Else
                    ' On a mismatch, the neighbour with the larger Count is kept, skipping either
                    ' the row item or the column item; on a tie, uItems(uCol+1) wins.
                    If uPrevItems(uCol).Count > uItems(uCol + 1).Count Then
                        uItems(uCol) = uPrevItems(uCol)
                    Else
                        uItems(uCol) = uItems(uCol + 1)
                    End If
                End If
            Next
            ' Swapping the array references instead of copying makes the row just built the
            ' previous row, and the old previous array is overwritten on the next pass.
            uUseTheseItems = uPrevItems
            uPrevItems = uItems
            uItems = uUseTheseItems
        Next
        If ShowProgress Then aPD.ProgressFinished(ACProgressDisplay.ProgressType.Generate)

        uCurrEntry = Nothing
        If uPrevItems.Length > 0 Then
            uCurrEntry = uPrevItems(0)
        End If
        uSR = 0
        uSC = 0
        ' Walks the chain from its front. Before each match, gap items from both sides are paired
        ' one to one while both sides have some; then leftover left-only rows are written, then
        ' right-only rows. Example: left A,B,C and right A,X,C match A and C, giving rows A|A,
        ' B|X, C|C.
        While Not (IsNothing(uCurrEntry))
            If uLRSwap Then
                While uSR < uCurrEntry.RowIndex
                    If uSC < uCurrEntry.ColIndex Then
                        AddEntity(uLItemList.Item(uSR), uRItemList.Item(uSC))
                        uSR += 1
                        uSC += 1
                    Else
                        Exit While 'break while
                    End If
                End While
                While uSR < uCurrEntry.RowIndex
                    AddEntity(uLItemList.Item(uSR), Nothing)
                    uSR += 1
                End While
                While uSC < uCurrEntry.ColIndex
                    AddEntity(Nothing, uRItemList.Item(uSC))
                    uSC += 1
                End While
                AddEntity(uLItemList.Item(uSR), uRItemList.Item(uSC))
            Else
                While uSR < uCurrEntry.RowIndex
                    If uSC < uCurrEntry.ColIndex Then
                        AddEntity(uRItemList.Item(uSC), uLItemList.Item(uSR))
                        uSR += 1
                        uSC += 1
                    Else
                        Exit While 'break while
                    End If
                End While
                While uSC < uCurrEntry.ColIndex
                    AddEntity(uRItemList.Item(uSC), Nothing)
                    uSC += 1
                End While
                While uSR < uCurrEntry.RowIndex
                    AddEntity(Nothing, uLItemList.Item(uSR))
                    uSR += 1
                End While
                AddEntity(uRItemList.Item(uSC), uLItemList.Item(uSR))
            End If
            ' Steps past the matched pair, so the next gap starts right after it.
            uSR += 1
            uSC += 1
            uCurrEntry = uCurrEntry.PrevEntry
        End While

        ' Items after the last match get the same treatment: they are paired while both sides
        ' remain, then the leftovers come left-only first, then right-only.
        If uLRSwap Then
            While uSR < uLItemList.Count AndAlso uSC < uRItemList.Count
                AddEntity(uLItemList.Item(uSR), uRItemList.Item(uSC))
                uSR += 1
                uSC += 1
            End While
            While uSR < uLItemList.Count
                AddEntity(uLItemList.Item(uSR), Nothing)
                uSR += 1
            End While
            While uSC < uRItemList.Count
                AddEntity(Nothing, uRItemList.Item(uSC))
                uSC += 1
            End While
        Else
            While uSR < uLItemList.Count AndAlso uSC < uRItemList.Count
                AddEntity(uRItemList.Item(uSC), uLItemList.Item(uSR))
                uSR += 1
                uSC += 1
            End While
            While uSC < uRItemList.Count
                AddEntity(uRItemList.Item(uSC), Nothing)
                uSC += 1
            End While
            While uSR < uLItemList.Count
                AddEntity(Nothing, uLItemList.Item(uSR))
                uSR += 1
            End While
        End If
    End Sub

    ''' <summary>
    ''' Matches option names by equality while keeping the left order. A left name found among the
    ''' right names is paired with itself, and any other left name with String.Empty; right names
    ''' never matched follow with an empty left side, in right order.
    ''' </summary>
    Private Sub GenerateOptionListLeftDefinedOrder(ByRef LOptionNames As ArrayList, ByRef ROptionNames As ArrayList)
        Dim Name(1) As String
        ' RHelp is a separate list, so removing matches leaves ROptionNames untouched. Remove
        ' takes only the first equal entry, so a duplicated name is matched once per occurrence.
        Dim RHelp As New ArrayList
        For Each Name(1) In ROptionNames
            RHelp.Add(Name(1))
        Next
        For Each Name(0) In LOptionNames
            If RHelp.Contains(Name(0)) Then
                RHelp.Remove(Name(0))
                Name(1) = Name(0)
            Else
                Name(1) = String.Empty
            End If
            AddEntry(Name(0), Name(1))
        Next
        Name(0) = String.Empty
        For Each Name(1) In RHelp
            AddEntry(Name(0), Name(1))
        Next
    End Sub

    ''' <summary>
    ''' Works like the entity LCS but compares items with = and never pairs gap items: each
    ''' unmatched item gets its own row with Nothing opposite. Example: left A,B,C and right A,X,C
    ''' give A|A, B|Nothing, Nothing|X, C|C.
    ''' </summary>
    Private Sub GenerateListUsingLCS(ByRef LList As ArrayList, ByRef RList As ArrayList)
        Dim ItemObject As Object

        ' A Nothing or empty side turns every item of the other list into a one-sided row; if both
        ' sides are empty or Nothing, no rows are added.
        If IsNothing(LList) OrElse IsNothing(RList) OrElse LList.Count = 0 OrElse RList.Count = 0 Then
            If Not IsNothing(LList) AndAlso LList.Count > 0 Then
                For Each ItemObject In LList
                    AddEntry(ItemObject, Nothing)
                Next
            ElseIf Not IsNothing(RList) AndAlso RList.Count > 0 Then
                For Each ItemObject In RList
                    AddEntry(Nothing, ItemObject)
                Next
            End If
            Return
        End If

        Dim uSR, uSC As Integer
        Dim uLRSwap As Boolean
        Dim uRow As Integer
        Dim uCol As Integer
        Dim uCurrEntry As SequenceEntry
        Dim uLItemList, uRItemList As ArrayList
        Dim CurrLevel As Integer
        Dim uRowTotalCount As Integer
        ' Uses the same orientation rule as the entity version: on equal counts the right list
        ' supplies the rows.
        If LList.Count > RList.Count Then
            uRowTotalCount = LList.Count
            uLItemList = LList
            uRItemList = RList
            uLRSwap = True
        Else
            uRowTotalCount = RList.Count
            uLItemList = RList
            uRItemList = LList
            uLRSwap = False
        End If

        Dim uItems(uRowTotalCount) As SequenceEntry
        Dim uPrevItems(uRowTotalCount) As SequenceEntry
        Dim uUseTheseItems() As SequenceEntry

        For CurrLevel = 0 To uRowTotalCount
            uItems(CurrLevel) = New SequenceEntry
            uPrevItems(CurrLevel) = New SequenceEntry
        Next

        For uRow = uLItemList.Count - 1 To 0 Step -1
            For uCol = uRItemList.Count - 1 To 0 Step -1
                ' Compares the objects with late-bound =, so strings match by value.
                If uLItemList.Item(uRow) = uRItemList.Item(uCol) Then
                    uItems(uCol) = New SequenceEntry(uRow, uCol, uPrevItems(uCol + 1))
                Else
                    If uPrevItems(uCol).Count > uItems(uCol + 1).Count Then
                        uItems(uCol) = uPrevItems(uCol)
                    Else
                        uItems(uCol) = uItems(uCol + 1)
                    End If
                End If
            Next
            uUseTheseItems = uPrevItems
            uPrevItems = uItems
            uItems = uUseTheseItems

        Next

        ' After the last swap, uPrevItems(0) holds the best chain for both whole lists.
        uCurrEntry = uPrevItems(0)
        uSR = 0
        uSC = 0
        While uCurrEntry IsNot Nothing
            ' In both orientations, left-only gap items are written before right-only ones, and
            ' the tail loops below follow the same order.
            If uLRSwap Then
                While uSR < uCurrEntry.RowIndex
                    AddEntry(uLItemList.Item(uSR), Nothing)

                    uSR += 1
                End While
                While uSC < uCurrEntry.ColIndex
                    AddEntry(Nothing, uRItemList.Item(uSC))
                    uSC += 1
                End While
                AddEntry(uLItemList.Item(uSR), uRItemList.Item(uSC))
            Else

                While uSC < uCurrEntry.ColIndex
                    AddEntry(uRItemList.Item(uSC), Nothing)
                    uSC += 1
                End While

                While uSR < uCurrEntry.RowIndex
                    AddEntry(Nothing, uLItemList.Item(uSR))
                    uSR += 1
                End While
                AddEntry(uRItemList.Item(uSC), uLItemList.Item(uSR))
            End If
            uSR += 1
            uSC += 1
            uCurrEntry = uCurrEntry.PrevEntry
        End While


        If uLRSwap Then
            While uSR < uLItemList.Count
                AddEntry(uLItemList.Item(uSR), Nothing)
                uSR += 1
            End While

            While uSC < uRItemList.Count
                AddEntry(Nothing, uRItemList.Item(uSC))
                uSC += 1
            End While
        Else
            While uSC < uRItemList.Count
                AddEntry(uRItemList.Item(uSC), Nothing)
                uSC += 1
            End While
            While uSR < uLItemList.Count
                AddEntry(Nothing, uLItemList.Item(uSR))
                uSR += 1
            End While
        End If
    End Sub

#End Region

End Class
End Namespace
