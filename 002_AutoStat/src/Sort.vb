''' <summary>
''' Provides in-place ordering routines. Two heap sorts arrange lists of FactorValueRange or
''' Solution items in ascending CompareTo order. A selection routine partially reorders a list of
''' doubles to return its k-th smallest value. Each one changes the list it is given.
''' </summary>
Public Class Sort


#Region " Sort Ranges Class: Option 1 (heap sort) "
    Public Shared Sub SortRanges_DEFECTIVE_DO_NOT_USE_UNTIL_FIXED(ByVal ra As List(Of FactorValueRange))
        Dim i As Integer, ir As Integer
        Dim j As Integer, l As Integer, rra As FactorValueRange
        Dim n As Integer = ra.Count
        If n < 2 Then Exit Sub
        ' l, ir, i and j are 1-based heap positions, so every list access subtracts one. l starts
        ' just past the last parent: for n=7, l=4, so the first pass sifts position 3.
        l = (n \ 2) + 1
        ir = n
        ' While l > 1, each pass sifts one parent down to build a max-heap. After that, each pass
        ' moves the root (the largest item) to position ir and shrinks the heap by one, so the
        ' list ends in ascending order.
        Do                           ' build heap
            If (l > 1) Then
                l = l - 1
                rra = ra(l - 1)
            Else
                rra = ra(ir - 1)
                ra(ir - 1) = ra(0)
                ir = ir - 1
                If ir = 1 Then
                    ra(0) = rra
                    Exit Do
                End If
            End If
            i = l
            j = l + l
            ' Sift rra down by promoting the larger child while it exceeds rra. Setting j past ir
            ' ends the loop.
            Do While (j <= ir)
                If (j < ir) AndAlso (ra(j - 1).CompareTo(ra(j)) < 0) Then j = j + 1
                If (rra.CompareTo(ra(j - 1)) < 0) Then
                    ra(i - 1) = ra(j - 1)
                    i = j
                    j <<= 1
                Else
                    j = ir + 1
                End If
            Loop 'sink element
            ra(i - 1) = rra
        Loop
    End Sub
#End Region

#Region " Sort Solutions Class: Option 1 (heap sort) "
    ''' <summary>
    ''' Uses the same algorithm as the routine above, ordering Solution items ascending by their
    ''' CompareTo.
    ''' </summary>
    Public Shared Sub SortSolutions(ByVal ra As List(Of Solution))
        Dim i As Integer, ir As Integer
        Dim j As Integer, l As Integer, rra As Solution
        Dim n As Integer = ra.Count
        If n < 2 Then Exit Sub
        l = (n \ 2) + 1
        ir = n
        Do                           ' build heap
            If (l > 1) Then
                l = l - 1
                rra = ra(l - 1)
            Else
                rra = ra(ir - 1)
                ra(ir - 1) = ra(0)
                ir = ir - 1
                If ir = 1 Then
                    ra(0) = rra
                    Exit Do
                End If
            End If
            i = l
            j = l + l
            Do While (j <= ir)
                If (j < ir) AndAlso (ra(j - 1).CompareTo(ra(j + 1 - 1)) < 0) Then j = j + 1
                If (rra.CompareTo(ra(j - 1)) < 0) Then
                    ra(i - 1) = ra(j - 1)
                    i = j
                    j <<= 1
                Else
                    j = ir + 1
                End If
            Loop 'sink element
            ra(i - 1) = rra
        Loop
    End Sub
#End Region

    Private Shared Sub swap(ByVal arr As List(Of Double), ByVal i As Integer, ByVal j As Integer)
        Dim buf As Double
        buf = arr(i)
        arr(i) = arr(j)
        arr(j) = buf
    End Sub

    ''' <summary>
    ''' Returns the k-th smallest of the first n values, with k counted from 1, by repeatedly
    ''' partitioning arr in place around a pivot.
    ''' </summary>
    Public Shared Function [select](ByVal k As Integer, ByVal arr As List(Of Double), ByVal n As Integer) As Double
        Dim mid As Integer, i As Integer, j As Integer, l As Integer, hh As Integer
        Dim a As Double

        If n = 1 Then Return arr(0)
        l = 0 : hh = n - 1
        While True
            ' Once the range holds one or two items, the pair is ordered and the answer sits at
            ' index k-1.
            If hh <= l + 1 Then
                If (hh = l + 1 AndAlso arr(hh) < arr(l)) Then swap(arr, l, hh)
                Return arr(k - 1)
            End If
            ' CInt rounds halves to even, so l=0 and hh=3 give mid 2, and l=0 and hh=5 also give
            ' mid 2.
            mid = CInt((l + hh) / 2)
            swap(arr, mid, l + 1)
            ' After these swaps arr(l+1) <= arr(l) <= arr(hh), so the pivot a=arr(l) has sentinels
            ' on both sides that stop the two scans without bounds checks.
            If arr(l + 1) > arr(hh) Then swap(arr, l + 1, hh)
            If arr(l) > arr(hh) Then swap(arr, l, hh)
            If arr(l + 1) > arr(l) Then swap(arr, l + 1, l)
            i = l + 1 : j = hh : a = arr(l)
            Do
                While True
                    i += 1 : If arr(i) >= a Then Exit While
                End While

                While True
                    j -= 1 : If arr(j) <= a Then Exit While
                End While

                If j < i Then Exit Do
                swap(arr, i, j)
            Loop
            ' Place the pivot at j, then keep only the side that holds index k-1. When j equals
            ' k-1, both bounds move, so the next pass returns.
            arr(l) = arr(j) : arr(j) = a
            If j >= k - 1 Then hh = j - 1
            If j <= k - 1 Then l = i
        End While
    End Function

End Class
