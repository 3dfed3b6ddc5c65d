' Keeps an ordered collection of Run objects and offers lookups by run Id, by RngId and by
' position. Runs can be appended as given, or inserted in order by Id, or by RngId and then Id,
' through AddSorted, which the two-argument Add overloads choose between. Most lookups, Contains,
' Remove and Equals match runs by Id rather than by reference. AdjustCRN renumbers the held runs
' in their current order. ClearAllRefs releases every run and drops the inner list.
Option Explicit On
Option Strict On

Imports Microsoft.VisualBasic
Imports System.Collections.Generic
Imports System.Linq


Public Class RunList
    Implements System.Collections.IEnumerable

    Private _runs As New List(Of Run)

    Public Sub New()

    End Sub

    Public Sub New(ByVal runs As IList(Of Run))
        For jdx As Integer = 0 To runs.Count - 1
            Me.Add(runs(jdx))
        Next
    End Sub

    ''' <summary>
    ''' Calls ClearAllRefs on each run before emptying the list. Afterwards _runs is Nothing, so any
    ''' member that reads it will fail on this instance.
    ''' </summary>
    Public Sub ClearAllRefs()
        If Not IsNothing(_runs) Then
            For Each thisRun As Run In _runs
                thisRun.ClearAllRefs()
            Next
            _runs.Clear()
            _runs = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the inner list itself, so changes made through it change this RunList.
    ''' </summary>
    Public ReadOnly Property Runs() As List(Of Run)
        Get
            Return _runs
        End Get
    End Property

    Public Sub Add(ByVal thisRun As Run)
        _runs.Add(thisRun)
    End Sub

    ''' <summary>
    ''' Appends the other list's runs in their existing order, with no sorting.
    ''' </summary>
    Public Sub AddRange(ByVal runs As RunList)
        _runs.AddRange(runs._runs)
    End Sub

    Public Enum RunComparision
        UseRunIds = 0
        UseRangeIds = 1
    End Enum

    ''' <summary>
    ''' USE_CRN orders by RngId and then Id; any other CrnType orders by Id alone.
    ''' </summary>
    Public Sub Add(ByVal thisRun As Run, ByVal whichCmp As CrnType)
        If whichCmp = CrnType.USE_CRN Then
            Me.AddSorted(thisRun, RunList.RunComparision.UseRangeIds)
        Else
            Me.AddSorted(thisRun, RunList.RunComparision.UseRunIds)
        End If
    End Sub

    ''' <summary>
    ''' True selects RngId-then-Id ordering and False selects Id ordering, for each run in v in
    ''' turn.
    ''' </summary>
    Public Sub Add(ByVal v As List(Of Run), ByVal whichCmp As Boolean)
        For idx As Integer = 0 To v.Count - 1
            If whichCmp Then
                Me.AddSorted(v(idx), RunList.RunComparision.UseRangeIds)
            Else
                Me.AddSorted(v(idx), RunList.RunComparision.UseRunIds)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Inserts before the first element that should follow aRun, or appends if none does. A run
    ''' whose Id equals an existing Id goes in front of it. For example, with Ids 1, 3, 5 and
    ''' UseRunIds, adding 4 stops at index 2 (5 &gt;= 4) and gives 1, 3, 4, 5.
    ''' </summary>
    Public Sub AddSorted(ByVal aRun As Run, ByVal comparision As RunList.RunComparision)
        Dim added As Boolean = False
        If comparision = RunList.RunComparision.UseRunIds Then
            For idx As Integer = 0 To _runs.Count - 1
                If _runs(idx).Id >= aRun.Id Then
                    _runs.Insert(idx, aRun)
                    added = True
                    Exit For
                End If
            Next
        Else
            ' Range mode assumes runs are already grouped by RngId. For example, with (rng 1, id
            ' 1) and (rng 2, id 5), adding (rng 2, id 3) passes index 0 and inserts at index 1
            ' because 5 >= 3.
            For idx As Integer = 0 To _runs.Count - 1
                If _runs(idx).RngId = aRun.RngId Then
                    If _runs(idx).Id >= aRun.Id Then
                        _runs.Insert(idx, aRun)
                        added = True
                        Exit For
                    End If
                ElseIf _runs(idx).RngId > aRun.RngId Then
                    _runs.Insert(idx, aRun)
                    added = True
                    Exit For
                End If
            Next
        End If
        If Not added Then
            _runs.Add(aRun)
        End If
    End Sub

    ''' <summary>
    ''' Renumbers the runs in list order, starting from the smallest Id. For example, Ids 7, 3, 9
    ''' become 3, 4, 5. An empty list is left unchanged.
    ''' </summary>
    Public Sub AdjustCRN()
        ' this routine assumes that the runs' ids are adjacent in the runList
        Dim minId As Integer = Integer.MaxValue
        For Each thisRun As Run In _runs
            If thisRun.Id < minId Then
                minId = thisRun.Id
            End If
        Next
        For Each thisRun As Run In _runs
            thisRun.Id = minId
            minId += 1
        Next
    End Sub

    Public Sub UpdateDefaultValues()
        For jdx As Integer = 0 To _runs.Count - 1
            _runs(jdx).UpdateDefaultValues()
        Next
    End Sub

    Public Function Contains(ByVal thisRun As Run) As Boolean
        Dim retVal As Boolean = False
        For jdx As Integer = 0 To _runs.Count - 1
            If _runs(jdx).Id = thisRun.Id Then
                retVal = True
                Exit For
            End If
        Next
        Return retVal
    End Function

    Public Function ContainsRng(ByVal rngId As Integer) As Boolean
        Dim retVal As Boolean = False
        For jdx As Integer = 0 To _runs.Count - 1
            If _runs(jdx).RngId = rngId Then
                retVal = True
                Exit For
            End If
        Next
        Return retVal
    End Function

    Public Function GetRun(ByVal runId As Integer) As Run
        For jdx As Integer = 0 To _runs.Count - 1
            If _runs(jdx).Id = runId Then
                Return _runs(jdx)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns Nothing when idx is Count or more, instead of throwing.
    ''' </summary>
    Public Function GetRunAt(ByVal idx As Integer) As Run
        If idx < _runs.Count Then
            Return _runs(idx)
        End If
        Return Nothing
    End Function

    Public Function GetRng(ByVal rngId As Integer) As Run
        For jdx As Integer = 0 To _runs.Count - 1
            If _runs(jdx).RngId = rngId Then
                Return _runs(jdx)
            End If
        Next
        Return Nothing
    End Function

    Public Sub RemoveAt(ByVal index As Integer)
        If _runs.Count > index Then
            _runs.RemoveAt(index)
        End If
    End Sub

    ''' <summary>
    ''' Removes only the first run whose Id matches.
    ''' </summary>
    Public Sub Remove(ByVal thisRun As Run)
        For jdx As Integer = 0 To _runs.Count - 1
            If _runs(jdx).Id = thisRun.Id Then
                _runs.RemoveAt(jdx)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' The getter returns Nothing past the end. The setter replaces the entry only when it does not
    ''' already Equals the new value.
    ''' </summary>
    Default Public Property Item(ByVal index As Integer) As Run
        Get
            If _runs.Count > index Then
                Return _runs(index)
            End If
            Return Nothing
        End Get
        Set(ByVal value As Run)
            If _runs(index).Equals(value) Then
            Else

                Dim o() As Run = {_runs(index), value}
                _runs(index) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike Contains and Remove, this uses the list's own equality and not Id.
    ''' </summary>
    Public Function IndexOf(ByVal thisRun As Run) As Integer
        Return _runs.IndexOf(thisRun)
    End Function

    Public Function Count() As Integer
        Return _runs.Count
    End Function

    Public Sub Clear()
        _runs.Clear()
    End Sub


    ''' <summary>
    ''' Lists are equal when counts match and every run's Id is found somewhere in the other list,
    ''' whatever its position.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim tmpRL As RunList = TryCast(obj, RunList)
        If tmpRL Is Nothing Then
            Return False
        End If

        If tmpRL.Count() <> _runs.Count Then
            Return False
        End If

        For idx As Integer = 0 To _runs.Count - 1

            ' Why does the corresponding run have to be at the same index in this runlist and the passed in runlist?
            ' It is not explicitly sorted thus.

            If Not tmpRL.Contains(_runs(idx)) Then
                Return False
            End If
        Next
        Return True
    End Function

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return New RunListEnum(Me)
    End Function
End Class
