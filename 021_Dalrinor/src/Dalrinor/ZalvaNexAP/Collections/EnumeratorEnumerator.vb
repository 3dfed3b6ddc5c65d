Namespace Dalrinor.ZalvaNexAP.Collections

    ''' <summary>
    ''' Walks several enumerators one after the other, in list order. With uniqueItems set, an
    ''' item equal to one already returned is skipped.
    ''' </summary>
    Public Class EnumeratorEnumerator
        Implements IEnumerator

        ''' <summary>
        ''' Chains the enumerators held in a list: MoveNext drains the one at itsIndex, then moves
        ''' on to the next, and passes over entries that are Nothing. With uniqueItems set, each
        ''' returned item is stored in itsSeen, and later items that compare equal are skipped.
        ''' </summary>
        Private itsEnumerators As IList
        Private itsUniqueItems As Boolean
        Private itsIndex As Integer
        ''' <summary>
        ''' Grows by one for each distinct item returned and is emptied only by Reset, so each check
        ''' is a linear scan.
        ''' </summary>
        Private itsSeen As New ArrayList
        Private itsCurrent As Object

        Public Sub New(ByVal enumerators As IList, ByVal uniqueItems As Boolean)
            itsEnumerators = enumerators
            itsUniqueItems = uniqueItems
            ' This also rewinds every inner enumerator at construction.
            Reset()
        End Sub

        Public ReadOnly Property Current() As Object Implements IEnumerator.Current
            Get
                Return itsCurrent
            End Get
        End Property

        Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
            While itsIndex < itsEnumerators.Count
                ' An entry that is not an IEnumerator makes this cast throw.
                Dim itr As IEnumerator = CType(itsEnumerators(itsIndex), IEnumerator)
                If itr IsNot Nothing AndAlso itr.MoveNext() Then
                    ' A skipped duplicate leaves itsIndex alone, so the loop keeps reading from
                    ' the same enumerator.
                    If Not itsUniqueItems OrElse Not itsSeen.Contains(itr.Current) Then
                        itsCurrent = itr.Current
                        If itsUniqueItems Then itsSeen.Add(itsCurrent)
                        Return True
                    End If
                Else
                    itsIndex += 1
                End If
            End While
            ' Once all enumerators are used up, Current reads Nothing.
            itsCurrent = Nothing
            Return False
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            For Each itr As IEnumerator In itsEnumerators
                If itr IsNot Nothing Then itr.Reset()
            Next
            itsIndex = 0
            itsSeen.Clear()
            itsCurrent = Nothing
        End Sub

    End Class

End Namespace
