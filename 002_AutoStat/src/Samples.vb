Option Explicit On
Option Strict On

''' <summary>
''' Class to use to cache values for a given combo and sampled responses.
''' </summary>
''' <remarks>
''' The harder part is when new runs come in. This should be passed to here. It can decide on it's own what it is doing?
''' </remarks>
Public Class Samples

    ' The combo we are representing
    Private m_SampleMethod As SampleMethod = Nothing
    Private m_FVals As FactorValuePairList = Nothing

    ' The actual cache (can use to check if run is present)
    Private m_Cache As New Dictionary(Of Response, List(Of Double))

    ' The runs it represents
    Private m_FitRuns As New RunList

    ''' <summary>
    ''' Guards m_Cache and m_FitRuns. Events are raised after the lock is released, so a handler
    ''' never runs while holding it.
    ''' </summary>
    Private Mutex As New Object

    ' The event is defined as a delegate
    Public Delegate Sub OnRunAddedOrDeletedDelegate(ByVal theSamples As Samples)

    ' It can have more than one thing hooked to it.
    Public Shared Event OnSamplesRunsChanged As OnRunAddedOrDeletedDelegate


    ''' <summary>
    ''' The sample method is kept by reference, but the factor values are cloned. A caller
    ''' changing its list afterwards does not change which combination this instance stands for.
    ''' </summary>
    Public Sub New(theSampleMethod As SampleMethod, theFVals As FactorValuePairList)
        m_SampleMethod = theSampleMethod
        m_FVals = theFVals.Clone
    End Sub
    ''' <summary>
    ''' Both child elements are needed. A missing one gives Nothing without an error message,
    ''' and a child that fails to read also gives Nothing. The instance comes from
    ''' SamplesManager rather than being built here.
    ''' </summary>
    Public Shared Function ReadXML(ByVal theNode As System.Xml.XmlNode) As Samples
        Dim auxNode As Xml.XmlNode
        Dim sampleMeth As SampleMethod = Nothing
        Dim fvals As FactorValuePairList = Nothing

        Try
            auxNode = theNode.SelectSingleNode(GetType(SampleMethod).ToString)
            If IsNothing(auxNode) = False Then
                sampleMeth = New SampleMethod()
                If sampleMeth.ReadXML(auxNode) = False Then
                    ReadXML = Nothing
                    Exit Function
                End If
            End If

            auxNode = theNode.SelectSingleNode(GetType(FactorValuePairList).ToString)
            If IsNothing(auxNode) = False Then
                fvals = New FactorValuePairList
                If fvals.ReadXML(auxNode) = False Then
                    ReadXML = Nothing
                    Exit Function
                End If
            End If

            If IsNothing(sampleMeth) = False AndAlso IsNothing(fvals) = False Then
                Return SamplesManager.Instance.GetSamples(sampleMeth, fvals)
            End If
            Return Nothing

        Catch ex As Exception
            ' Exceptions are reported and turned into Nothing, so callers only check for
            ' Nothing.
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            ReadXML = Nothing
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Children are written only when set. ReadXML returns Nothing unless both the sample
    ''' method and the factor values are present.
    ''' </summary>
    Public Shared Function WriteXML(ByVal theSamples As Samples, ByVal OutFile As System.Xml.XmlTextWriter) As Boolean
        Dim val As Boolean = True
        Try
            OutFile.WriteStartElement(theSamples.GetType.ToString)
            If IsNothing(theSamples.SampleMethod) = False Then
                theSamples.SampleMethod.WriteXML(OutFile)
            End If
            If IsNothing(theSamples.FVals) = False Then
                theSamples.FVals.WriteXML(OutFile)
            End If
            OutFile.WriteEndElement()
        Catch ex As Exception
            ASConst.Messages.RaiseOnError_Exception(ex, False, ASConst.MsgType.eERROR)
            Return False
        End Try
        Return val
    End Function

    ''' <summary>
    ''' Builds and caches the list on first use. The cached list itself is returned, not a copy,
    ''' and it grows as runs are added.
    ''' </summary>
    Default ReadOnly Property Values(ByVal theResp As Response) As List(Of Double)
        Get
            Values = GetCachedValues(theResp)
        End Get
    End Property
    ReadOnly Property NumValsForResponse(ByVal theResp As Response) As Integer
        Get
            NumValsForResponse = GetCachedValues(theResp).Count
        End Get
    End Property
    ''' <summary>
    ''' Counts runs, not values. NumValsForResponse can be smaller when some runs give an
    ''' undefined last value.
    ''' </summary>
    ReadOnly Property NumVals() As Integer
        Get
            NumVals = m_FitRuns.Count
        End Get
    End Property
    ReadOnly Property FVals() As FactorValuePairList
        Get
            FVals = m_FVals
        End Get
    End Property
    ReadOnly Property SampleMethod() As SampleMethod
        Get
            SampleMethod = m_SampleMethod
        End Get
    End Property
    ReadOnly Property FitRuns() As RunList
        Get
            FitRuns = m_FitRuns
        End Get
    End Property
    Public Sub AddRun(ByVal theRun As Run)
        SyncLock Mutex
            ' A run already present is ignored, and no event is raised.
            If m_FitRuns.Runs.Contains(theRun) Then
                Exit Sub
            Else
                m_FitRuns.Add(theRun)
                ' Only responses already cached get the new run's value here. A response not yet
                ' cached picks the run up from m_FitRuns when it is first built.
                AddValuesForRun(theRun)
            End If
        End SyncLock

        RaiseEvent OnSamplesRunsChanged(Me)

    End Sub
    Public Function RemoveRun(ByVal theRun As Run) As Boolean

        SyncLock Mutex
            If m_FitRuns.Contains(theRun) = False Then
                Return False
            Else
                ' The whole cache is dropped and rebuilt lazily from the remaining runs on the
                ' next request.
                m_FitRuns.Remove(theRun)
                ' Because we don't know what has been deleted, tossing the cache is the fastest option
                m_Cache.Clear()
            End If
        End SyncLock

        RaiseEvent OnSamplesRunsChanged(Me)
        Return True

    End Function


    Public Function RemoveAllRuns() As Boolean

        SyncLock Mutex
            ' An empty run list gives False and raises no event.
            If m_FitRuns.Count = 0 Then
                Return False
            Else
                m_FitRuns.Clear()
                ' Because we don't know what has been deleted, tossing the cache is the fastest option
                m_Cache.Clear()
            End If
        End SyncLock

        RaiseEvent OnSamplesRunsChanged(Me)
        Return True


    End Function

    ''' <summary>
    ''' m_SampleMethod is left alone: it is the caller's instance, held without a clone.
    ''' </summary>
    Public Sub ClearAllRefs()
        If IsNothing(m_FVals) = False Then
            m_FVals.ClearAllRefs()
            m_FVals = Nothing
        End If
        SyncLock Mutex
            If m_Cache.Count > 0 Then
                m_Cache.Clear()
            End If
            If m_FitRuns.Count > 0 Then m_FitRuns.Clear()
        End SyncLock
    End Sub
    Public Sub DebugPrint()
        Dim trun As Run

        Dim tmp As New List(Of Run)
        tmp.AddRange(m_FitRuns.Runs)
        tmp.Sort()
        For Each trun In tmp
        Next trun
    End Sub

    Private Function GetCachedValues(ByVal theResp As Response) As List(Of Double)
        Dim tvals As List(Of Double)

        SyncLock Mutex
            ' The lock is held while building, so each response's list is built once even when
            ' several threads ask at the same time.
            If m_Cache.ContainsKey(theResp) Then
                ' Already have this: just return it. 
                GetCachedValues = m_Cache(theResp)
            Else
                ' Don't have the response: see if can make it
                tvals = CreateRespCache(theResp)
                m_Cache.Add(theResp, tvals)
                GetCachedValues = tvals
            End If
        End SyncLock

    End Function
    ''' <summary>
    ''' Called only from GetCachedValues, under the lock.
    ''' </summary>
    Private Function CreateRespCache(ByVal theResp As Response) As List(Of Double)
        Dim aval As List(Of Double) = New List(Of Double)
        For Each trun As Run In m_FitRuns.Runs
            ' Relies on GetAllSamples returning at least one element, and only the last one is
            ' used. For example, 5 runs with 1 undefined last value give a list of 4 values.
            Dim tvals() As Double = theResp.GetAllSamples(trun, m_SampleMethod)

            ' Only add it if last value is not undefined
            If Response.IsUndefinedValue(tvals(tvals.Length - 1)) = False Then
                ' Only add the last value or else would confused estimators (which have no clue about warmup time and stuff
                aval.Add(tvals(tvals.Length - 1))
            End If
        Next

        Return aval

    End Function

    ''' <summary>
    ''' Only the value lists change, not the dictionary, so enumerating Keys stays valid while
    ''' values are appended.
    ''' </summary>
    Private Sub AddValuesForRun(ByVal theRun As Run)
        SyncLock Mutex
            For Each tresp As Response In m_Cache.Keys
                Dim aval As List(Of Double) = m_Cache(tresp)

                ' Get samples for the run
                Dim tvals() As Double = tresp.GetAllSamples(theRun, m_SampleMethod)

                ' Only add it if last value is not undefined
                If Response.IsUndefinedValue(tvals(tvals.Length - 1)) = False Then
                    ' Only add the last value or else would confused estimators (which have no clue about warmup time and stuff
                    aval.Add(tvals(tvals.Length - 1))
                End If
            Next tresp
        End SyncLock
    End Sub

End Class
