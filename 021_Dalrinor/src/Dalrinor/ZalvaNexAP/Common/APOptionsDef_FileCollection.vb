' Serves as the base for the per-option file lists and the two master lists. It keeps a path
' lookup in step with the items and mirrors every change into the master list. A write to a
' per-option list updates its own lookup, then edits the master's InnerList directly, which
' bypasses the master's read-only check. It then raises the master's matching completion hook so
' any state the master derives from its items stays current. The masters are built read-only:
' direct edits to them throw NotSupportedException, and Reset is the way to empty them.
Imports Dalrinor.ZalvaNexAP.Collections

Namespace Dalrinor.ZalvaNexAP.Common
    Partial Class APOptionsDef
        Inherits ModelDataFile

        Public MustInherit Class FileCollection
            Inherits APBindingListBase

            Private itsOptionsDef As APOptionsDef
            Private itsReadOnlyFlag As Boolean
            ''' <summary>
            ''' Maps the path from GetPath to an item. When several items share a path the key
            ''' points at one of them, so Contains(path) answers whether any item has that path.
            ''' </summary>
            Private itsFileLookup As New Hashtable

            ''' <summary>
            ''' The master list this collection mirrors into, chosen by the subclass.
            ''' </summary>
            Protected MustOverride ReadOnly Property GlobalList() As FileCollection

            Public MustOverride Function GetPath(ByVal value As Object) As String

            Protected Sub New(ByVal optionsDef As APOptionsDef)
                Me.New(optionsDef, False)
            End Sub

            Protected Sub New(ByVal optionsDef As APOptionsDef, ByVal [readOnly] As Boolean)
                itsOptionsDef = optionsDef
                itsReadOnlyFlag = [readOnly]
            End Sub

            Public ReadOnly Property OptionsDef() As APOptionsDef
                Get
                    Return itsOptionsDef
                End Get
            End Property

            Public Overrides ReadOnly Property AllowEdit() As Boolean
                Get
                    Return Not itsReadOnlyFlag
                End Get
            End Property

            Public Overrides ReadOnly Property AllowNew() As Boolean
                Get
                    Return Not itsReadOnlyFlag
                End Get
            End Property

            Public Overrides ReadOnly Property AllowRemove() As Boolean
                Get
                    Return Not itsReadOnlyFlag
                End Get
            End Property

            ''' <summary>
            ''' Each item goes through List.Add, so it is validated, looked up and mirrored exactly
            ''' as a single Add would be.
            ''' </summary>
            Public Sub AddRange(ByVal collection As ICollection)
                Dim item As Object
                For Each item In collection
                    List.Add(item)
                Next item
            End Sub

            ''' <summary>
            ''' Looks up the exact path string GetPath returned; no path normalisation is done here.
            ''' </summary>
            Public Function Contains(ByVal path As String) As Boolean
                Return itsFileLookup.ContainsKey(path)
            End Function

            ''' <summary>
            ''' Empties the items and the lookup directly, with no read-only check and no mirroring.
            ''' It then raises the clear-complete hook so subclasses can drop any state they derive
            ''' from the items.
            ''' </summary>
            Protected Friend Sub Reset()
                InnerList.Clear()
                itsFileLookup.Clear()
                MyBase.OnClearComplete()
            End Sub

            ''' <summary>
            ''' The item is appended to the end of the master whatever its index here, so the master
            ''' holds items in the order they were first added across all options.
            ''' </summary>
            Protected Overrides Sub OnInsert(ByVal index As Integer, ByVal value As Object)
                MyBase.OnInsert(index, value)
                If itsReadOnlyFlag Then
                    Throw New NotSupportedException("The collection is readonly")
                End If
                itsFileLookup(GetPath(value)) = value
                GlobalList.OnInsertComplete(GlobalList.InnerList.Add(value), value)
            End Sub

            ''' <summary>
            ''' The master index is found before the lookup changes. An item that is not in the
            ''' master is only dropped from this list's lookup.
            ''' </summary>
            Protected Overrides Sub OnRemove(ByVal index As Integer, ByVal value As Object)
                If itsReadOnlyFlag Then
                    Throw New NotSupportedException("The collection is readonly")
                End If
                Dim globalIndex As Integer
                Dim globalFiles As FileCollection = GlobalList
                globalIndex = globalFiles.InnerList.IndexOf(value)
                RemoveLookup(index, value)
                If globalIndex <> -1 Then
                    globalFiles.InnerList.RemoveAt(globalIndex)
                    GlobalList.OnRemoveComplete(globalIndex, value)
                End If
            End Sub

            ''' <summary>
            ''' A replacement keeps its master position: the old item's slot in the master is
            ''' overwritten with the new item.
            ''' </summary>
            Protected Overrides Sub OnSet(ByVal index As Integer, ByVal oldValue As Object, ByVal newValue As Object)
                If itsReadOnlyFlag Then
                    Throw New NotSupportedException("The collection is readonly")
                End If
                Dim globalIndex As Integer
                Dim globalFiles As FileCollection = GlobalList
                globalIndex = globalFiles.InnerList.IndexOf(oldValue)
                RemoveLookup(index, oldValue)
                itsFileLookup(GetPath(newValue)) = newValue
                If globalIndex <> -1 Then
                    globalFiles.InnerList(globalIndex) = newValue
                    GlobalList.OnSetComplete(globalIndex, oldValue, newValue)
                End If
            End Sub

            ''' <summary>
            ''' index is the position of the item that is leaving; it is skipped so that item is not
            ''' chosen again. When several remaining items share the path, the last one in order
            ''' wins. Example: items [a.txt, b.txt, a.txt] with index 0 leaving end with key a.txt
            ''' pointing at position 2.
            ''' </summary>
            Private Sub RemoveLookup(ByVal index As Integer, ByVal value As Object)
                ' Drops the path key, then points it at any other item that still has that path.
                Dim path As String = GetPath(value)
                Dim i As Integer
                itsFileLookup.Remove(path)
                For i = 0 To InnerList.Count - 1
                    If i <> index AndAlso String.Equals(GetPath(InnerList(i)), path) Then
                        itsFileLookup(path) = InnerList(i)
                    End If
                Next i
            End Sub

            ''' <summary>
            ''' Removes every item of this list from the master one at a time. Each removal raises
            ''' the master's remove-complete hook with that item's current master index.
            ''' </summary>
            Protected Overrides Sub OnClear()
                If itsReadOnlyFlag Then
                    Throw New NotSupportedException("The collection is readonly")
                End If
                Dim globalIndex As Integer
                Dim item As Object
                Dim globalFiles As FileCollection = GlobalList
                itsFileLookup.Clear()
                For Each item In Me
                    globalIndex = globalFiles.InnerList.IndexOf(item)
                    If globalIndex <> -1 Then
                        globalFiles.InnerList.RemoveAt(globalIndex)
                        globalFiles.OnRemoveComplete(globalIndex, item)
                    End If
                Next item
            End Sub
        End Class    'FileCollection

    End Class
End Namespace
