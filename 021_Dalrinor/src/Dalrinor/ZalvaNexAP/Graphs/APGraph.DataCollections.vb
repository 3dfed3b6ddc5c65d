Option Strict On
Option Explicit On 

Imports Dalrinor.ZalvaNexAP.UI
Imports Dalrinor.ZalvaNexAP.Graphs.UI
Imports ChartFX
Imports System.Data
Imports System.ComponentModel
Imports System.Collections


Namespace Dalrinor.ZalvaNexAP.Graphs

#Region " APGraph object "


    ''' <summary>
    ''' Base class for the Chart and Grid objects that get displayed in a Graph Pane
    ''' </summary>
    Partial Public Class APGraph
        Implements ICloneable

#Region " Classes - Internal objects used to track and allow edits "

        ''' <remarks>
        ''' See EntityStatistic Test
        ''' </remarks>
        Partial Public MustInherit Class InternalGraphDataCollectionBase
            Implements IList

#Region " Data Members "

            Protected itsGraph As APGraph
            Protected itsTableName As String

#End Region

#Region " Constructor "

            ''' <summary>
            ''' Has to be initialized with an APGraph
            ''' </summary>
            Protected Sub New(ByVal graph As APGraph, ByVal tableName As String)
                itsGraph = graph
                itsTableName = tableName
            End Sub

#End Region

#Region " Properties "

            ''' <summary>
            ''' Returns the AutoFlush of the underlying APGraph
            ''' </summary>
            Public ReadOnly Property AutoFlush() As Boolean
                Get
                    Return itsGraph.AutoFlush
                End Get
            End Property

            ''' <summary>
            ''' Returns the underlying API graph of this collection
            ''' </summary>
            Public ReadOnly Property Graph() As APGraph
                Get
                    Return itsGraph
                End Get
            End Property

            ''' <summary>
            ''' Returns the current Element count
            ''' </summary>
            Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
                Get
                    Return Rows.Count
                End Get
            End Property

            ''' <summary>
            ''' Interlocked operations on this collection
            ''' </summary>
            Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
                Get
                    Return Rows.IsSynchronized
                End Get
            End Property

            ''' <summary>
            ''' Rows are appended only
            ''' </summary>
            Public ReadOnly Property IsFixedSize() As Boolean Implements System.Collections.IList.IsFixedSize
                Get
                    Return Rows.IsReadOnly
                End Get
            End Property

            ''' <summary>
            ''' Is adding/Removing Rows to collection allowed?
            ''' </summary>
            Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.IList.IsReadOnly
                Get
                    Return Rows.IsReadOnly
                End Get
            End Property

            ''' <summary>
            ''' Provides Thread Safeness
            ''' </summary>
            Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
                Get
                    Return Rows.SyncRoot
                End Get
            End Property

            ''' <summary>
            ''' Get internal collection item at index
            ''' </summary>
            ''' <remarks>
            ''' This should be hidden by the public indexer.
            ''' Setter - not Implemented.  Use InsertAt to add emlemnets to the collection
            ''' </remarks>
            Default Protected Property Item(ByVal index As Integer) As Object Implements System.Collections.IList.Item
                Get
                    ' Builds a new wrapper around the row on each read, so two reads of the same
                    ' index give different objects over one row.
                    Return GetInternalDataAt(Rows(index))
                End Get
                Set(ByVal Value As Object)
                    ' Elements are changed only through the insert, update and remove methods,
                    ' never by assigning to an index.
                    Throw New NotSupportedException
                End Set
            End Property

            ''' <summary>
            ''' Resolved by name on every access instead of being cached, so the collection always
            ''' works on the table the graph's data set currently holds.
            ''' </summary>
            Protected ReadOnly Property Rows() As DataRowCollection
                Get
                    Return itsGraph.Details.Data.Tables(itsTableName).Rows
                End Get
            End Property

            Protected ReadOnly Property Table() As DataTable
                Get
                    Return itsGraph.Details.Data.Tables(itsTableName)
                End Get
            End Property

#End Region

#Region " Methods "

            Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
                Dim internalArray() As InternalGraphData

                ' The target must be an InternalGraphData array; any other array type fails this
                ' cast with InvalidCastException.
                internalArray = CType(array, InternalGraphData())
                For i As Integer = 0 To Rows.Count - 1
                    internalArray(index + i) = GetInternalDataAt(Rows(i))
                Next

            End Sub

            ''' <summary>
            ''' Not implemented currently
            ''' </summary>
            Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
                ' For Each over this collection throws; iterate with Count and the indexer
                ' instead.
                Throw New NotSupportedException
            End Function

            ''' <summary>
            ''' Adds to end of collection
            ''' </summary>
            Protected Function Add(ByVal value As InternalGraphData) As Integer
                Dim index As Integer

                ' The new row takes the position equal to the old count, which is the index
                ' returned.
                index = Rows.Count
                InsertAt(value, index)
                Return index
            End Function

            Protected Function IndexOf(ByVal value As InternalGraphData) As Integer
                Return Rows.IndexOf(value.itsDataRow)
            End Function


            ''' <summary>
            ''' Performs an insertion with Overwrite semantics. If a Data row with
            '''  the same Primary key exists, it is deleted, and then the new Data is
            '''  Inserted at the end 
            ''' </summary>
            Protected Sub Update(ByVal value As InternalGraphData)

                Dim keys() As DataColumn
                Dim keyValues() As Object
                Dim overwrite As DataRow

                keys = Table.PrimaryKey

                ReDim keyValues(keys.Length - 1)
                For i As Integer = 0 To keys.Length - 1
                    keyValues(i) = value.itsDataRow(keys(i).ColumnName)
                Next

                ' Find needs a primary key on the table and throws without one. The key values
                ' come from the new row, so a match is the row it replaces.
                overwrite = Table.Rows.Find(keyValues)
                If (Not IsNothing(overwrite)) Then
                    ' The old row goes first because a second row with the same key would break
                    ' the primary-key constraint. It is removed straight from Rows, so no remove
                    ' notification fires; only the insert below flags an update. The replacement
                    ' always moves to the end, even when only its value differs.
                    Rows.Remove(overwrite)
                End If
                InsertAt(value, Rows.Count) 'Insert at end of rows for data changes 

            End Sub

            Protected Sub Remove(ByVal value As InternalGraphData)

                Dim index As Integer

                ' IndexOf gives -1 when the row is not in this table, and RemoveAt then throws.
                ' The index is taken before removal so the notification reports where the row was.
                index = Rows.IndexOf(value.itsDataRow)

                Rows.RemoveAt(index)
                OnRemoveComplete(index, value)
            End Sub

            Public Overridable Sub Clear() Implements System.Collections.IList.Clear
                Dim index As Integer

                ' The count is read once, so the loop runs once per original row and always takes
                ' the current first row. Removals are not reported one by one; only
                ' OnClearComplete fires at the end.
                index = Rows.Count
                Do While index > 0
                    Rows.RemoveAt(0)
                    index -= 1
                Loop
                OnClearComplete()
            End Sub

            ''' <summary>
            ''' Inserts into the internal table
            ''' </summary>
            ''' <remarks>
            ''' AutoFlush will end up here
            ''' </remarks>
            Protected Sub InsertAt(ByVal value As InternalGraphData, ByVal index As Integer)
                ' The row must be detached and made by this table, or the DataRowCollection
                ' throws.
                Rows.InsertAt(value.itsDataRow, index)
                OnInsertComplete(index, value)
            End Sub

            ''' <summary>
            ''' Required by the IList interface
            ''' </summary>
            Public Sub RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
                Dim indexData As InternalGraphData

                ' The wrapper is taken before removal because afterwards this index points at the
                ' next row.
                indexData = CType(Me(index), InternalGraphData)
                Rows.RemoveAt(index)
                OnRemoveComplete(index, indexData)
            End Sub

            Protected Overridable Sub OnInsertComplete(ByVal index As Integer, ByVal value As InternalGraphData)
                FlagUpdate()
            End Sub

            Protected Overridable Sub OnRemoveComplete(ByVal index As Integer, ByVal value As InternalGraphData)
                FlagUpdate()
            End Sub

            Protected Overridable Sub OnClearComplete()
                FlagUpdate()
            End Sub

            ''' <summary>
            ''' Every insert, removal and clear that reaches the base hooks ends here and tells the
            ''' graph its data changed.
            ''' </summary>
            Protected Overridable Sub FlagUpdate()
                itsGraph.OnDataUpdate()
            End Sub

            Protected Overridable Sub OnValidate(ByVal value As Object)
                ' Subclasses narrow this check to their own element type.
                If Not TypeOf value Is APGraph.InternalGraphData Then
                    Throw New ArgumentException("value must be of type InternalGraphData.")
                End If
            End Sub

            ''' <summary>
            ''' Required by the IList interface 
            ''' </summary>
            Private Function IAdd(ByVal value As Object) As Integer Implements System.Collections.IList.Add
                ' Validation runs before the cast so a wrong type raises ArgumentException rather
                ' than InvalidCastException.
                OnValidate(value)
                Return Me.Add(CType(value, InternalGraphData))
            End Function

            ''' <summary>
            ''' Required by the IList interface 
            ''' </summary>
            Private Function IContains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
                OnValidate(value)
                Return Me.IndexOf(CType(value, InternalGraphData)) >= 0
            End Function

            ''' <summary>
            ''' Uses IndexOf
            ''' </summary>
            Private Function IIndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
                OnValidate(value)
                Return Me.IndexOf(CType(value, InternalGraphData))
            End Function

            ''' <summary>
            ''' IList interface
            ''' </summary>
            Private Sub IInsert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
                OnValidate(value)
                Me.InsertAt(CType(value, InternalGraphData), index)
            End Sub


            ''' <summary>
            ''' <see cref="Remove"/>
            ''' <seealso cref="OnValidate"/>
            ''' </summary>
            Private Sub IRemove(ByVal value As Object) Implements System.Collections.IList.Remove
                OnValidate(value)
                Me.Remove(CType(value, InternalGraphData))
            End Sub

            Protected MustOverride Function GetInternalDataAt(ByVal row As DataRow) As InternalGraphData

#End Region

        End Class

        Public Class EntityStatisticCollection
            Inherits InternalGraphDataCollectionBase

#Region " Constructor "
            ' Factory is not public.  Entity is created by the Graph collection

            Protected Friend Sub New(ByVal graph As APGraph)
                MyBase.New(graph, ENTITY_STAT_TABLE)
            End Sub

#End Region

            ''' <summary>
            ''' Public interface for the EntityStatisticCollection
            ''' </summary>
            Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As EntityStatistic
                Get
                    Return CType(MyBase.Item(index), EntityStatistic)
                End Get
            End Property

            Public Function Add(ByVal value As EntityStatistic) As Integer
                Return MyBase.Add(value)
            End Function

            ''' <summary>
            ''' Find or Get specific EntityStatistic in this collection
            ''' </summary>
            Public Function Find(ByVal value As EntityStatistic) As EntityStatistic

                Dim eDR As DataRow
                Dim result As EntityStatistic

                ' The primary-key lookup matches on ID, and a hit returns a wrapper over the found
                ' row of this table.
                eDR = Table.Rows.Find(value.ID)
                result = Nothing
                If Not IsNothing(eDR) Then
                    result = New EntityStatistic(itsGraph, eDR)
                ElseIf Table.Rows.Count > 0 Then
                    ' EStats from different APGraphs with the same TYPE compare equal.
                    Dim Compare As New EntityStatistic(itsGraph, Table.Rows(0))

                    ' One wrapper is reused and pointed at each row in turn; the loop exits on the
                    ' first match, so the returned wrapper still points at the matching row.
                    For Each eDR In Table.Rows
                        Compare.itsDataRow = eDR
                        If Compare.Equals(value) Then
                            result = Compare
                            Exit For
                        End If
                    Next
                End If
                ' Nothing when the table is empty or no row matches.
                Return result

            End Function

            Public Overrides Sub Clear()

                ' clear everything.
                itsGraph.Samples.Clear()
                ' Samples are cleared before the statistics because they are child rows of them
                ' through the SampleToEntityStat relation.
                MyBase.Clear()

            End Sub

            Public Function IndexOf(ByVal value As EntityStatistic) As Integer
                Return MyBase.IndexOf(value)
            End Function

            ''' <remarks>
            ''' AutoFlush will end up here
            ''' </remarks>
            Public Sub InsertAt(ByVal value As EntityStatistic, ByVal index As Integer)
                MyBase.InsertAt(value, index)
            End Sub

            ''' <summary>
            ''' Removes the matching EntityStatistic of this collection, if any.
            ''' </summary>
            Public Sub Remove(ByVal value As EntityStatistic)

                Dim found As EntityStatistic

                ' Goes through Find, so an equal statistic from another graph removes this graph's
                ' row; nothing happens when no row matches.
                found = Find(value)
                If Not IsNothing(found) Then
                    MyBase.Remove(found)
                End If

            End Sub

            ''' <summary>
            ''' Maintain Unique ID
            ''' </summary>
            Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As InternalGraphData)
                Dim previousID As Integer

                ' The base for the new ID is the preceding row's ID, or 0 when the row is first.
                ' This replaces the base hook, so inserting a statistic raises no FlagUpdate.
                previousID = 0
                If Count > 1 AndAlso index > 0 Then
                    previousID = CInt(Rows(index - 1)(ENTITY_STAT_ID))
                End If
                AdjustID(index, previousID)
            End Sub

            ''' <summary>
            ''' Gives the row at index an ID above baseID and below the next row's ID, so IDs rise
            ''' with row order. When neighbours leave no room, the following row is moved up first,
            ''' which can ripple to the end of the table.
            ''' </summary>
            Private Sub AdjustID(ByVal index As Integer, ByVal baseID As Integer)
                Dim nextID, valueID As Integer
                Dim relRows() As DataRow
                Dim sRow As DataRow
                Dim internalRows As DataRowCollection

                internalRows = Table.Rows
                If index = Count - 1 Then
                    ' Last in list
                    valueID = ((index + 1) * ID_STEP_AMOUNT)
                    If valueID - ID_STEP_AMOUNT < baseID Then
                        ' Make sure of no clashes with previous IDs
                        valueID = baseID + ID_STEP_AMOUNT
                    End If
                Else
                    ' Somewhere in the middle
                    nextID = CInt(internalRows(index + 1)(ENTITY_STAT_ID))
                    valueID = nextID - baseID
                    ' A gap of 1 or less leaves no whole number between the neighbours, so the
                    ' next row is renumbered upward from its own ID to open one.
                    If valueID <= 1 Then
                        ' This needs adjusting to create a gap for new (related) entries.
                        AdjustID(index + 1, nextID)
                        nextID = CInt(internalRows(index + 1)(ENTITY_STAT_ID))
                        valueID = nextID - baseID
                    End If
                    ' CInt rounds halves to even: base 10 and next 20 give 15; next 13 gives 10 +
                    ' CInt(1.5) = 12; a gap of 5 gives base + 2.
                    valueID = CInt(valueID / 2) + baseID
                End If
                ' Child samples are fetched while the old ID still links them, then given the new
                ' ID so they stay attached to this statistic.
                relRows = internalRows(index).GetChildRows("SampleToEntityStat")
                internalRows(index)(ENTITY_STAT_ID) = valueID
                For Each sRow In relRows
                    sRow(ENTITY_STAT_ID) = valueID
                Next
            End Sub

            Protected Overloads Overrides Sub OnValidate(ByVal value As Object)
                If Not (TypeOf value Is EntityStatistic) Then
                    Throw New ArgumentException("value must be of type EntityStatistic.")
                End If
            End Sub

            Protected Overrides Function GetInternalDataAt(ByVal row As System.Data.DataRow) As InternalGraphData
                Return New EntityStatistic(itsGraph, row)
            End Function

        End Class

        ''' <summary>
        ''' Implements a General Collection of Samples
        ''' </summary>
        Public Class SampleCollection
            Inherits InternalGraphDataCollectionBase

#Region " Events "

            ''' <summary>
            ''' Signals a change in the state of whether or not any Samples are excluded
            ''' / have been excluded.
            ''' </summary>
            Public Event HasExcludedSamplesChanged As EventHandler

#End Region

#Region " Data Members "

            Private itsHasExcludedSamplesFlag As Boolean

#End Region

#Region " Constructor "

            Protected Friend Sub New(ByVal graph As APGraph)
                MyBase.New(graph, SAMPLES_TABLE)
                itsHasExcludedSamplesFlag = False
            End Sub

#End Region

#Region " Properties "

            ''' <summary>
            ''' Getter only.  Appends only
            ''' </summary>
            Default Public Shadows ReadOnly Property Item(ByVal index As Integer) As Sample
                Get
                    Return CType(MyBase.Item(index), Sample)
                End Get
            End Property

            ''' <summary>
            ''' Provides Access to Samples via Time and Entity Statistic ID
            ''' </summary>
            ''' <remarks>
            ''' Returns 0 if Cell is Empty
            ''' </remarks>
            Default Public Shadows Property Item(ByVal clockTime As Double, ByVal entityID As Integer) As Double
                Get
                    Dim result As Double
                    Dim keyValues() As Object
                    Dim byLookup As DataRow

                    ' Times are rounded to SAMPLE_TIME_PRECISION decimals, halves to even, exactly
                    ' as in the setter, so written and read keys match. Find takes the key values
                    ' in order: clock time, then entity ID.
                    clockTime = Math.Round(clockTime, SAMPLE_TIME_PRECISION)
                    ReDim keyValues(1)
                    keyValues(0) = clockTime
                    keyValues(1) = entityID
                    byLookup = Rows.Find(keyValues)
                    If byLookup Is Nothing Then
                        ' A missing cell reads as 0, the same as a stored 0.
                        result = 0
                    Else
                        result = CDbl(byLookup(SAMPLE_VALUE))
                    End If

                    Return result
                End Get

                ' Appending semantics.  This setter tries to be more generous 
                'about overwriting stuff with the same date ID - but at current time
                ' there's no interface to change Clockstamps of any samples so allow
                'appending only.


                Set(ByVal value As Double)
                    Dim keyValues() As Object
                    Dim byLookup As DataRow

                    clockTime = Math.Round(clockTime, SAMPLE_TIME_PRECISION)
                    ReDim keyValues(1)
                    keyValues(0) = clockTime
                    keyValues(1) = entityID
                    byLookup = Rows.Find(keyValues)
                    ' An existing cell is changed in place and keeps its row position; no insert
                    ' happens, so the update is flagged here.
                    If Not byLookup Is Nothing Then
                        byLookup(SAMPLE_VALUE) = value
                        FlagUpdate()
                        Return
                    End If
                    byLookup = Table.NewRow()
                    byLookup(CLOCK_TIME) = clockTime
                    byLookup(ENTITY_STAT_ID) = entityID
                    byLookup(SAMPLE_VALUE) = value
                    ' Add returns -1 when the sample-time cap rejects a new time; the value is
                    ' then dropped and HasExcludedSamples is set.
                    If Me.Add(New Sample(itsGraph, byLookup)) <> -1 Then FlagUpdate()
                End Set

            End Property

            Default Public Shadows Property Item(ByVal clockTime As TimeSpan, ByVal entityID As Integer) As Double
                Get
                    ' Times are passed on in days, so 12 hours becomes 0.5.
                    Return Item(clockTime.TotalDays, entityID)
                End Get
                Set(ByVal Value As Double)
                    Item(clockTime.TotalDays, entityID) = Value
                End Set
            End Property

            ''' <summary>
            ''' Uses Value of underlying entity
            ''' </summary>
            Default Public Shadows Property Item(ByVal clockTime As Double, ByVal entity As EntityStatistic) As Double
                Get
                    ' Only the ID is used, so the statistic must carry the ID it has in this
                    ' graph.
                    Return Item(clockTime, entity.ID)
                End Get
                Set(ByVal Value As Double)
                    Item(clockTime, entity.ID) = Value
                End Set
            End Property

            Default Public Shadows Property Item(ByVal clockTime As TimeSpan, ByVal entity As EntityStatistic) As Double
                Get
                    Return Item(clockTime.TotalDays, entity.ID)
                End Get
                Set(ByVal Value As Double)
                    Item(clockTime.TotalDays, entity.ID) = Value
                End Set
            End Property

            Public ReadOnly Property HasExcludedSamples() As Boolean
                Get
                    Return itsHasExcludedSamplesFlag
                End Get
            End Property

#End Region

#Region " Methods "

            ''' <summary>
            ''' <seealso cref="InsertAt"/>
            ''' </summary>
            Public Function Add(ByVal value As Sample) As Integer
                ' Returns the position of the new row, or -1 when the sample was not inserted.
                Dim index As Integer = Me.Count
                If Not InsertAt(value, index) Then
                    index = -1
                End If
                Return index
            End Function

            Public Function IndexOf(ByVal value As Sample) As Integer
                Return MyBase.IndexOf(value)
            End Function

            ''' <summary>
            ''' <seealso cref="Add"/>
            ''' <seealso cref="Remove"/>
            ''' <seealso cref="HasExcludedSamples"/>
            ''' </summary>
            Public Function InsertAt(ByVal value As Sample, ByVal index As Integer) As Boolean
                Dim success As Boolean = True

                ' A new sample time is only accepted while there is room for it.
                If Not itsGraph.SampleTimes.Contains(value.ClockTime) Then

                    ' The time is compared as held in the sample, unrounded; the indexer setter
                    ' rounds it before building the sample. Times already present are always
                    ' accepted, so the cap limits distinct times, not rows.
                    success = (itsGraph.SampleTimes.Count < SAMPLE_TIME_MAX)

                End If

                If success Then
                    MyBase.InsertAt(value, index)
                Else
                    ' A rejected sample leaves the table unchanged; the caller sees only False and
                    ' the flag.
                    FlagSampleExcluded()
                End If
                Return success
            End Function

            ''' <summary>
            ''' Specialized Update Handling for Sample
            ''' </summary>
            Public Overloads Sub Update(ByVal value As Sample)
                ' This passes through the base insert, not InsertAt above, so the sample-time cap
                ' is not applied to updates.
                MyBase.Update(value)
            End Sub

            Public Overloads Sub Remove(ByVal value As Sample)
                MyBase.Remove(value)
            End Sub

            Protected Overloads Overrides Sub OnValidate(ByVal value As Object)
                If Not (TypeOf value Is Sample) Then
                    Throw New ArgumentException("value must be of type Sample.")
                End If
            End Sub

            Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As InternalGraphData)
                MyBase.OnInsertComplete(index, value)
                ' A successful insert clears the flag, so it shows whether a sample was rejected
                ' since the last accepted insert; the event fires only when the value changes.
                If itsHasExcludedSamplesFlag Then
                    itsHasExcludedSamplesFlag = False
                    OnHasExcludedSamplesChanged(EventArgs.Empty)
                End If
            End Sub

            Protected Overrides Function GetInternalDataAt(ByVal row As System.Data.DataRow) As InternalGraphData
                Return New Sample(itsGraph, row)
            End Function

            Protected Overridable Sub OnHasExcludedSamplesChanged(ByVal e As EventArgs)

                RaiseEvent HasExcludedSamplesChanged(Me, e)

            End Sub

            Private Sub FlagSampleExcluded()

                ' this is much simpler this is not really a true toggle so
                ' only honor it if it is False.
                If Not itsHasExcludedSamplesFlag Then
                    itsHasExcludedSamplesFlag = True
                    OnHasExcludedSamplesChanged(EventArgs.Empty)
                End If

            End Sub

#End Region

        End Class

#End Region

    End Class

#End Region

End Namespace
