''' <summary>
''' Describes the set of values one factor may take, given either as an explicit list of factor
''' value pairs or as a start, end and increment range. GetValues hands out those values under a
''' size limit. In range mode MakeAllValues builds the values lazily and caches them in _AllValues;
''' the cache is thrown away whenever it exceeds the limit, so a later call rebuilds it. Equals and
''' CompareTo let ranges be matched and sorted by their factor. The shared HaveOverlap functions
''' search collections of ranges for the first pair of overlapping factors, and ClearAllRefs breaks
''' the object graph when the range is discarded.
''' </summary>
Public Class FactorValueRange : Implements IComparable

    Public Sub ClearAllRefs()
        ' The factor itself is only dropped, while the start, end and increment pairs and both
        ' lists get their own ClearAllRefs call before being dropped.
        If IsNothing(_Factor) = False Then
            _Factor = Nothing
        End If
        If IsNothing(_StartFactor) = False Then
            _StartFactor.ClearAllRefs()
            _StartFactor = Nothing
        End If
        If IsNothing(_EndFactor) = False Then
            _EndFactor.ClearAllRefs()
            _EndFactor = Nothing
        End If
        If IsNothing(_IncrementFactor) = False Then
            _IncrementFactor.ClearAllRefs()
            _IncrementFactor = Nothing
        End If
        If IsNothing(_AllValues) = False Then
            _AllValues.ClearAllRefs()
            _AllValues = Nothing
        End If
        If IsNothing(_Vals) = False Then
            _Vals.ClearAllRefs()
            _Vals = Nothing
        End If
    End Sub

    Private _Factor As Factor = Nothing
    Private _StartFactor As FactorValuePair = Nothing
    Private _EndFactor As FactorValuePair = Nothing
    Private _IncrementFactor As FactorValuePair = Nothing
    ''' <summary>
    ''' _HaveList picks the mode: True means _Vals holds the explicit values, False means the start,
    ''' end and increment pairs are used and _AllValues caches their expansion.
    ''' </summary>
    Private _HaveList As Boolean = False
    Private _AllValues As FactorValuePairList = Nothing
    Private _Vals As FactorValuePairList = Nothing

    Public Sub New(ByVal fac As Factor, ByVal startFac As FactorValuePair, ByVal endFac As FactorValuePair, ByVal incFac As FactorValuePair)
        _HaveList = False
        _Factor = fac
        _StartFactor = startFac
        _EndFactor = endFac
        _IncrementFactor = incFac
        _AllValues = Nothing
        valid()
    End Sub
    Public Sub New(ByVal fac As Factor, ByVal vals As FactorValuePairList)
        _HaveList = True
        _Factor = fac
        _Vals = vals.Clone
        _AllValues = Nothing
        valid()
    End Sub
    Public Function UsesObject(ByVal obj As Object) As Boolean
        UsesObject = _Factor.Equals(obj)
    End Function
    Public Function GetValues() As FactorValuePairList

        Return GetValues(Integer.MaxValue)

    End Function
    ''' <summary>
    ''' In list mode the stored list itself is returned, or Nothing when it holds more than
    ''' maxAllowed entries. In range mode a missing cache is built first, and a limit of 3 against a
    ''' four-entry expansion yields Nothing.
    ''' </summary>
    Public Function GetValues(ByVal maxAllowed As Integer) As FactorValuePairList
        If _HaveList = True Then
            ' See if 2 long
            If _Vals.Count <= maxAllowed Then
                Return _Vals
            End If
            Return Nothing
        Else
            ' Go do the rounds to see how long it is.
            If _AllValues Is Nothing Then
                MakeAllValues(maxAllowed)
            End If

            ' The cache may have been built by an earlier call with a higher limit, so its size is
            ' also checked against this call's limit.
            If _AllValues IsNot Nothing Then
                If _AllValues.Count > maxAllowed Then
                    Return Nothing
                End If
            End If

            Return _AllValues

        End If

    End Function

    ''' <summary>
    ''' Modify _AllValues, sorted vesion
    ''' </summary>
    ''' <param name="maxAllowed"></param>
    ''' <remarks></remarks>
    Private Sub MakeAllValues(ByVal maxAllowed As Integer)
        _AllValues = New FactorValuePairList()

        ' Adding and range testing are done by the value type of the factor's default value, not
        ' by the pairs themselves.
        Dim i As ASType = _Factor.DefaultValue.Value.Type

        ' Add the start factor, always, and see if its all.
        _AllValues.AddSorted(_StartFactor)
        ' When start equals end the result is that single value, and the increment is never read.
        If _StartFactor.Value.Equals(_EndFactor.Value) Then
            Exit Sub
        End If

        Dim val As ASValue = i.Add(_StartFactor.Value, _IncrementFactor.Value)
        Dim iterationscheck As Integer = 0
        ' Each stepped value that is still between start and end is added. The list is checked
        ' against maxAllowed after every add, and the loop is cut off after 10001 additions; the
        ' end value is appended after the loop in either case.
        While i.Between(val, _StartFactor.Value, _EndFactor.Value)
            '  Add it
            _AllValues.AddSorted(New FactorValuePair(_Factor, val))
            ' Increment the counter
            val = i.Add(val, _IncrementFactor.Value)
            ' Stop day Is maxAllowed passed
            If _AllValues.Count > maxAllowed Then
                ' Setting the cache to Nothing makes GetValues return Nothing for this call and
                ' forces a rebuild on the next one.
                _AllValues = Nothing
                Exit Sub
            End If
            iterationscheck += 1
            ' Safety
            If iterationscheck > 10000 Then Exit While
        End While

        ' Add the last value
        _AllValues.AddSorted(_EndFactor)
        If _AllValues.Count > maxAllowed Then
            _AllValues = Nothing
            Exit Sub
        End If
    End Sub
    Public ReadOnly Property HaveList() As Boolean
        Get
            HaveList = _HaveList
        End Get
    End Property
    Public ReadOnly Property StartFactor() As FactorValuePair
        Get
            StartFactor = _StartFactor
        End Get
    End Property
    Public ReadOnly Property EndFactor() As FactorValuePair
        Get
            EndFactor = _EndFactor
        End Get
    End Property
    Public ReadOnly Property IncrementFactor() As FactorValuePair
        Get
            IncrementFactor = _IncrementFactor
        End Get
    End Property
    Public ReadOnly Property Values() As FactorValuePairList
        Get
            Return _Vals
        End Get
    End Property
    Public ReadOnly Property Factor() As Factor
        Get
            Factor = _Factor
        End Get
    End Property

    Overrides Function ToString() As String

        Dim retval As String = "Factor "

        retval = retval & _Factor.Name

        If _HaveList = False Then
            retval = retval & " Beg " & _StartFactor.Value.ToString & " End " & _EndFactor.Value.ToString
            If _IncrementFactor IsNot Nothing Then
                ' The value count comes from GetValues with no limit, which builds and caches the
                ' full expansion as a side effect of printing.
                retval = retval & " Inc " & _IncrementFactor.Value.ToString & " nVals " & CStr(GetValues().Count)
            End If
        Else
            For i As Integer = 0 To _Vals.Count - 1
                retval = retval & " " & _Vals.Item(i).Value.ToString
                If i <> _Vals.Count - 1 Then retval = retval & ","
            Next i
        End If


        Return retval.ToString

    End Function
    Public Sub valid()
    End Sub
    ''' <summary>
    ''' Ranges match only when they are in the same mode and have equal factors. Range mode compares
    ''' start and end, and uses Object.Equals for the increment so that two missing increments count
    ''' as equal. List mode compares the pairs position by position, so the same values in a
    ''' different order do not match.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean

        Dim fvr As FactorValueRange

        fvr = TryCast(obj, FactorValueRange)

        If fvr Is Nothing Then Return False

        ' Check haveList
        If Me._HaveList <> fvr.HaveList Then Return False

        ' Check out factor
        If Me._Factor.Equals(fvr.Factor) = False Then Return False


        If _HaveList = False Then
            If _StartFactor.Equals(fvr.StartFactor) = False OrElse _EndFactor.Equals(fvr.EndFactor) = False OrElse Object.Equals(_IncrementFactor, fvr.IncrementFactor) = False Then
                Return False
            End If
            Return True
        Else
            If _Vals Is Nothing AndAlso fvr.Values Is Nothing Then
                Return True
            Else
                If _Vals Is Nothing OrElse fvr.Values Is Nothing Then
                    Return False
                Else
                    If _Vals.Count <> fvr.Values.Count Then
                        Return False
                    Else
                        For i As Integer = 0 To _Vals.Count - 1
                            Dim fval1 As FactorValuePair = _Vals.Item(i)
                            Dim fval2 As FactorValuePair = fvr.Values.Item(i)

                            If fval1.Equals(fval2) = False Then
                                Return False
                            End If
                        Next i

                    End If
                End If
            End If
        End If

        ' OK!
        Return True

    End Function

    ''' <summary>
    ''' Every pair of ranges is tried once because j starts after i, and the first overlapping pair
    ''' of factors is returned as a two-element array. Nothing means no overlap, including for an
    ''' empty or single-entry list.
    ''' </summary>
    Public Shared Function HaveOverlap(ByVal fvrList As List(Of FactorValueRange)) As Factor()
        Dim i As Integer

        For i = 0 To fvrList.Count - 1
            Dim fac1 As Factor = fvrList.Item(i).Factor
            For j As Integer = i + 1 To fvrList.Count - 1
                Dim fac2 As Factor = fvrList.Item(j).Factor
                If Factor.Overlap(fac1, fac2) Then
                    Dim thestuff(1) As Factor
                    thestuff(0) = fac1
                    thestuff(1) = fac2
                    Return thestuff
                End If
            Next j
        Next i

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns the factor of the first range, in list order, that overlaps fac, or Nothing.
    ''' </summary>
    Public Shared Function HaveOverlap(ByVal fac As Factor, ByVal fvrList As List(Of FactorValueRange)) As Factor
        Dim i As Integer

        For i = 0 To fvrList.Count - 1
            Dim fac1 As Factor = fvrList.Item(i).Factor
            If Factor.Overlap(fac, fac1) Then
                Return fac1
            End If
        Next i

        Return Nothing
    End Function

    ''' <summary>
    ''' For each range in order, the value list is asked whether it overlaps that range's factor.
    ''' The first hit returns the range's factor followed by the factor the list reported.
    ''' </summary>
    Shared Function HaveOverlap(ByVal fvrList As List(Of FactorValueRange), ByVal vals As FactorValuePairList) As Factor()
        Dim i As Integer
        For i = 0 To fvrList.Count - 1
            Dim fac As Factor = fvrList.Item(i).Factor
            Dim res1 As Factor = vals.HaveOverlap(fac)
            If res1 IsNot Nothing Then
                Dim thestuff(1) As Factor
                thestuff(0) = fac
                thestuff(1) = res1

                Return thestuff
            End If
        Next i
        Return Nothing
    End Function

    ''' <summary>
    ''' Ranges order by their factors in reverse, because the other range's factor is compared
    ''' against this one's. The same instance, a non-range argument or the very same factor object
    ''' all give 0.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        If Me Is obj Then Return 0

        Dim p1 As FactorValueRange = Me
        Dim p2 As FactorValueRange = TryCast(obj, FactorValueRange)

        If p1 IsNot Nothing AndAlso p2 IsNot Nothing AndAlso p1.Factor IsNot p2.Factor Then
            Return p2.Factor.CompareTo(p1.Factor)
        End If

        Return 0
    End Function

End Class
