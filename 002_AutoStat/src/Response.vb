Option Strict On
Option Explicit On
Imports System.Xml

''' <summary>
''' Defines the interface and common behavior for a response
''' </summary>
Public MustInherit Class Response
    Implements System.IComparable

    ''' <summary>
    ''' Key counter starts one above Int32.MinValue, because MinValue marks an unassigned KeyID in
    ''' AssignKeyID. The first response built with a name gets -2147483647.
    ''' </summary>
    Private Shared m_NextKeyID As Int32 = Int32.MinValue + 1

#Region " Constructors "
    ''' <summary>
    ''' Parameterless constructor.
    ''' </summary>
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Constructor. Assigns the keyID used for comparison
    ''' </summary>
    ''' <param name="theName">The response's name.</param>
    Public Sub New(ByVal theName As String)
        m_Name = theName
        ' Passes the counter's current value, which is never MinValue, so this takes the explicit
        ' branch and then moves the counter one past it. Example: counter -2147483647 gives KeyID
        ' -2147483647, and the counter becomes -2147483646.
        AssignKeyID(m_NextKeyID)
    End Sub 'New

    Public Overrides Function ToString() As String
        Return Name
    End Function

    ''' <summary>
    ''' Orders by name ignoring case, not by KeyID. Any object is compared through its ToString, and
    ''' a Nothing argument throws.
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
        Return String.Compare(ToString(), obj.ToString(), True)
    End Function

    Public Overrides Function GetHashCode() As Integer
        ' The hash follows the name, so renaming a response held in a hashed collection leaves it
        ' filed under its old hash.
        Return m_Name.GetHashCode()
    End Function

#End Region

#Region " Properties "
    Private m_Name As String = String.Empty

#Region " KeyID "

    ''' <summary>
    ''' MinValue means no key yet. The parameterless constructor leaves it this way until
    ''' XMLSerializeKeyID is set.
    ''' </summary>
    Private m_KeyID As Int32 = Int32.MinValue
    ''' <summary>
    ''' An integer used to compare two responses
    ''' </summary>
    Public ReadOnly Property KeyID() As Integer
        Get
            Return Me.m_KeyID
        End Get

    End Property
    ''' <summary>
    ''' The ID for the response used for XML read/write
    ''' </summary>
    Public Property XMLSerializeKeyID() As Integer
        Get
            Return Me.m_KeyID
        End Get
        Set(ByVal value As Integer)
            ' A key read from XML is kept as is and pushes the counter past it. Loading 5 while
            ' the counter is 3 moves the counter to 6, but loading 2 leaves it at 3. Setting
            ' MinValue here takes the next free number instead.
            AssignKeyID(value)
        End Set
    End Property

#End Region

    ''' <summary> 
    ''' The name of the response
    ''' </summary>
    Public Property Name() As String
        Get
            Return m_Name
        End Get
        Set(ByVal newName As String)
            ' The old name is captured before overwriting so the event receives it, while the new
            ' name is read from the response itself.
            Dim oldName As String = m_Name
            m_Name = newName
            ' VB string comparison treats Nothing as equal to "". So no event fires on the first
            ' assignment from an empty or Nothing name, or when the name is unchanged. The named
            ' constructor writes m_Name directly and also raises nothing.
            If (oldName <> String.Empty AndAlso oldName <> m_Name) Then
                AutoStat.ResponseContainer.RaiseResponseNameChangedEvent(Me, oldName)
            End If
        End Set
    End Property 'Name
    ''' <summary>
    ''' Descriptive file name
    ''' </summary>
    Public MustOverride ReadOnly Property ReportFileName() As String
 
    ''' <summary>
    ''' Gets the default way for getting samples from runs for a response. This is used only if a SampleMethod hasn't been specified 
    ''' anywhere within this response's structure (e.g. it doesn't use it in deriving currently, and it hasn't been assigned
    ''' through SetSampleParamsFor, etc.)
    ''' </summary>
    ''' <value>A SampleMethod.  The derived class overrides this.</value>
    Public Overridable ReadOnly Property DefaultSampleMethod() As SampleMethod
        Get
            Return SampleMethod.RunSnapsSampleMethod
        End Get
    End Property
#End Region

#Region " Public Virtual Methods "

    ''' <summary>
    '''  Subclass should override this function to 
    '''  Clear all references (i.e. DataFiles, other Responses, or Relationships)
    '''  that are used by this response.
    '''  Note: This is typically done when a DataFile or Relationship or Response is deleted from AutoStat. 
    '''  Nobody should ever recall a response that doesn't exist.
    '''</summary>
    Public MustOverride Sub ClearAllRefs()

    ''' <summary>
    '''  This clears all weak parent references to data files.
    ''' </summary>
    Public Sub ClearAllBaseRefs()
        ' Leaves the cache dictionary Nothing, so later cache calls on this response throw. Use it
        ' only when the response is being dropped.
        If Not IsNothing(_RespCacheDict) Then
            Dim lrc As List(Of RespCache)
            Dim rc As RespCache
            For Each lrc In _RespCacheDict.Values
                For Each rc In lrc
                    ' Each entry releases its own references before the lists and the dictionary
                    ' are emptied.
                    rc.ClearAllRefs()
                Next
                lrc.Clear()
            Next
            _RespCacheDict.Clear()
            _RespCacheDict = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Can this response deal with confidence intervals
    ''' </summary>
    ''' <returns>A boolean</returns>
    Public MustOverride Function CanDoConfidenceIntervals() As Boolean

#End Region

#Region " Keyid assignment "

    'This method assigns the key id. It also keeps track of the highest key id we have seen
    'so that we don't accidently assign a duplicate keyid.
    'Note that duplicate keyids are essential because it is the key of by which datafiles
    'look like they are the same file.
    ''' <summary>
    ''' Assign a unique KeyId for this response.  Should only be called once. 
    ''' </summary>
    ''' <param name="theKeyID">If theKeyId is not defined (int32.MinValue), assign the next available number; if it is defined, then
    ''' assign the keyid to be that value.</param>
    Private Sub AssignKeyID(ByVal theKeyID As Integer)
        ' MinValue asks for the next free number; any other value is taken literally.
        If theKeyID = Int32.MinValue Then
            Me.m_KeyID = m_NextKeyID
        Else
            Me.m_KeyID = theKeyID
        End If
        'keep track of the highest keyID we have assigned so far
        'so that we know not to assign that incoming theKeyID
        If (Me.m_KeyID >= m_NextKeyID) Then m_NextKeyID = Me.m_KeyID + 1
    End Sub
#End Region

#Region " Cache Results "

    Private _CacheResults As Boolean = True
    ''' <summary>
    ''' Whether cache the result or not.  Setting this to false frees up all of the memory so that you will have to
    ''' recalculate the result in the future.  Setting this to true just allows the result to be cached, but if you
    ''' have not previously cached before a cache clear operation, you will need to recalculate once more. 
    ''' </summary>
    Public Property CacheResults() As Boolean
        Get
            Return _CacheResults
        End Get
        Set(ByVal Value As Boolean)
            _CacheResults = Value
            If (Not Value AndAlso Not IsNothing(_RespCacheDict)) Then ClearCache()
        End Set
    End Property

    ''' <summary>
    ''' Returns true if value is a marker for an undefined value
    ''' </summary>
    ''' <param name="d">The value to check</param>
    Public Shared Function IsUndefinedValue(ByVal d As Double) As Boolean
        ' NaN is the undefined marker. It must be tested with IsNaN because NaN never equals
        ' itself.
        Return Double.IsNaN(d)
    End Function
    Protected Friend Shared VAL_UNDEFINED As Double = Double.NaN

#End Region

#Region " GetSamples"

    ''' <summary>
    ''' Returns the number of samples for this response for a given run. 
    ''' </summary>
    ''' <param name="thisRun">The run for which the number of samples is desired</param>
    ''' <param name="sm">The Sample method for returning the samples</param>
    ''' <returns>An int, representing the number of samples available for this run and sm</returns>
    Public Function GetNumSamples(ByVal thisRun As Run, ByVal sm As SampleMethod) As Integer
        Dim rc As RespCache = SearchCache(thisRun, sm)
        If (Not rc Is Nothing) Then Return rc.NumSamples
        ' An uncached count is computed but not stored. Only GetAllSamples fills the cache.
        Return Me.GetNewNumSamples(thisRun, sm)
    End Function
    Public Function GetNumSamples(ByVal thisrun As Run) As Integer
        Return GetNumSamples(thisrun, New SampleMethod)
    End Function
    Public Function GetNumSamples(ByVal runs As RunList, ByVal sm As SampleMethod) As Integer
        ' A missing run list counts as zero samples.
        If (runs Is Nothing) Then Return 0
        Dim numTotalSamples As Integer = 0
        For i As Integer = 0 To runs.Count - 1
            numTotalSamples += Me.GetNumSamples(runs.GetRunAt(i), sm)
        Next i
        Return numTotalSamples
    End Function
    Public Function GetNumSamples(ByVal runs As RunList) As Integer
        Return GetNumSamples(runs, New SampleMethod)
    End Function

    Public Function GetSample(ByVal run As Run, ByVal sm As SampleMethod, ByVal sample_num As Integer) As Double
        Dim d() As Double = GetAllSamples(run, sm)
        Dim retval As Double = Double.NaN
        ' A missing sample array or an index outside 0 to Length-1 yields NaN rather than an
        ' exception.
        If (Not IsNothing(d) AndAlso sample_num >= 0 AndAlso sample_num < d.Length) Then
            retval = d(sample_num)
        End If
        Return retval
    End Function

    Public Function GetSample(ByVal thisRun As Run, ByVal sample_num As Integer) As Double
        Return GetSample(thisRun, New SampleMethod, sample_num)
    End Function
    Public Function GetAllSamples(ByVal thisRun As Run, ByVal sm As SampleMethod) As Double()
        Dim rc As RespCache = SearchCache(thisRun, sm)
        ' ToArray returns a new array, so callers cannot alter the cached sample list.
        If (Not rc Is Nothing) Then Return rc.Samples.ToArray
        Dim num As Integer = Me.GetNewNumSamples(thisRun, sm)
        Dim result As New List(Of Double)
        Dim retval As Integer = Me.GetNewSamples(thisRun, sm, result)
        ' If the subclass filled a different count than it promised, nothing is cached and the
        ' list is padded with NaN up to num. Example: num 4 with two values filled gives a, b,
        ' NaN, NaN. A longer list is returned unpadded.
        If (retval <> num) Then GoTo GiveAnswer
        'If there's no cache for this, add it.
        If (_CacheResults AndAlso SearchCache(thisRun, sm) Is Nothing) Then AddToCache(thisRun, sm, num, result)
        Return result.ToArray
GiveAnswer:
        While (result.Count < num)
            result.Add(Double.NaN)
        End While
        Return result.ToArray
    End Function

    Public Function GetAllSamples(ByVal runs As RunList, ByVal sm As SampleMethod) As Double()
        If (runs Is Nothing) Then Return Nothing
        Dim num As Integer = GetNumSamples(runs, sm)
        Dim result(num - 1) As Double
        Dim curIndex As Integer = 0
        For i As Integer = 0 To runs.Count() - 1
            Dim tempResult As Double() = Nothing
            ' A run that throws contributes no samples, and the following runs' samples move up
            ' into its place.
            Try
                tempResult = GetAllSamples(runs.GetRunAt(i), sm)
            Catch ex As Exception

            End Try

            If Not tempResult Is Nothing Then
                For k As Integer = 0 To tempResult.Length - 1
                    result(curIndex) = tempResult(k)
                    curIndex += 1
                Next
            End If
        Next
        If (curIndex < result.Length) Then ReDim Preserve result(curIndex - 1)
        Return result
    End Function
    Public Overridable Function GetAllSamples(ByVal runs As RunList) As List(Of Double)
        Return New List(Of Double)(GetAllSamples(runs, New SampleMethod))
    End Function


#End Region

#Region " Boundary condition checkers "

    ''' <summary>
    ''' Since this is associated with a Dictionary of RespCache on a per run basis on a per response basis, it is easy to clear the entire Cache for all runs on a per response basis.
    ''' </summary>
    Public Sub ClearCache()
        ' Drops every run's entries. The next request for any run recomputes its samples.
        SyncLock _RespCacheDict
            _RespCacheDict.Clear()
        End SyncLock
    End Sub

    Public Sub DeleteCacheForRun(ByVal thisRun As Run)
        SyncLock _RespCacheDict
            ' Removing a run that has no entries does nothing.
            _RespCacheDict.Remove(thisRun.Id)
        End SyncLock
    End Sub

#End Region

#Region " XML "

    ''' <summary>
    ''' Gets all of the things you need to know about a response and write it to disk.
    ''' </summary>
    ''' <param name="outFile">An XMLTextWriter file pointer.</param>
    ''' <returns>A boolean indicating success.</returns>
    '''
    Public MustOverride Function WriteXML(ByVal OutFile As System.Xml.XmlTextWriter) As Boolean

    ''' <summary>
    ''' All classes implementing Response must implement this so that we may create a Response
    ''' stored on disk.  This is only used by ResponseContainer.ResponseReadXml().
    ''' </summary>
    ''' <param name="aNode">An XmlNode indicating the area that the read Response should be pulling 
    ''' its information from.</param>
    ''' <returns>A boolean indicating success.</returns>
    '''
    Public MustOverride Function ReadXML(ByVal aNode As System.Xml.XmlNode) As Boolean


#End Region

#Region " Cache for GetSamples and GetNumSamples stuff "

    ''' <summary>
    ''' Returns the total number of samples we will return for this run, with the particular sample method sm
    ''' </summary>
    ''' <param name="thisRun">The run for which the number of samples will be returned</param>
    ''' <param name="sm">The Sample Method that will be used in getting the Samples</param>
    ''' <returns>An int -- the number of samples that this run, using sample method sm, will return when called for getting samples.</returns>
    ''' <remarks>This should be overloaded in each subclass</remarks>
    Public MustOverride Function GetNewNumSamples(ByVal thisRun As Run, ByVal sm As SampleMethod) As Integer

    ''' <summary>
    ''' Using both the SampleMethod (sm) and the Run (thisRun), return a _list of doubles that is the total samples for this run and sample method.
    ''' This function gets called only when the relevant Samples are NOT in the cache (the search in the cache has failed earlier).
    ''' </summary>
    ''' <param name="thisRun">The Run for which the double values will be returned.  (This acts as a filter for the raw data, to extract
    ''' a particular subset of the data based on the Run).</param>
    ''' <param name="sm">The SampleMethod (sm) -- because a run can have multiple samples, the SampleMethod tells how to somehow break this up into
    ''' multiple samples (e.g. RunSnapsSampleMethod breaks up the run based on the snapshots within that run.)</param>
    ''' <param name="result">A _list (always supplied, no need to create the _list) that the samples are added to.
    ''' The number of samples for a given run for a given Sample Method is fixed regardless of the
    ''' particular RESPONSE, so all that needs to be done in this function
    ''' is to fill in the relevant data points by using both the Run and Sample Method.
    ''' </param>
    ''' <returns>The number of successfully filled-in data points.  This should always be equal to the return value of 
    ''' Response.GetNumSamples(run, SampleMethod sm), since a given run with a given sample method must always have it's total number of samples be constant.</returns>
    ''' <remarks>If SampleMethodType == AVERAGE_ALL_SNAPS, then result must have
    ''' a length of 2, or 0 elements can be filled.</remarks>
    Protected MustOverride Function GetNewSamples(ByVal thisRun As Run, ByVal sm As SampleMethod, ByVal result As List(Of Double)) As Integer

#Region " Cache Functions - the Cache code is in here. "

    ''' <summary>
    ''' Keyed by Run.Id. Each list is meant to hold one entry per sample method, matched through
    ''' SampleMethod.Equals.
    ''' </summary>
    Private _RespCacheDict As New Dictionary(Of Integer, List(Of RespCache))

    ''' <summary>
    ''' This checks the cache to see if this gives us samples (used in GetNumSamples and GetSamples)
    ''' </summary>
    ''' <param name="thisRun">The run for which we want to find out if it's stuff is already cached</param>
    ''' <returns>True if the Cache has the samples for this run stuff cached, false if we still need to calculate stuff for this Run.</returns>
    Protected Function IsRunCached(ByVal thisRun As Run, ByVal sm As SampleMethod) As Boolean
        Return (Not SearchCache(thisRun, sm) Is Nothing)
    End Function

    ''' <summary>
    ''' This is an internal function for getting samples and rejection criteria from the cache.
    ''' </summary>
    ''' <param name="thisRun">The run for which we want to find out if it's stuff is already cached</param>
    ''' <param name="sm"></param>
    ''' <param name="results">The results array</param>
    ''' <param name="aux1">The auxillary results array</param>
    ''' <param name="aux2">The auxillary results array</param>
    ''' <returns>True if the stuff was successfully found in the cache, false otherwise.</returns>
    Protected Function GetFromCache(ByVal thisRun As Run, ByVal sm As SampleMethod, ByVal results As List(Of Double), ByVal aux1 As List(Of Double), ByVal aux2 As List(Of Double)) As Boolean
        Dim rc As RespCache = SearchCache(thisRun, sm)
        If (rc Is Nothing) Then Return False
        If (results.Count <> rc.NumSamples) Then

        End If
        results.Clear()
        results.AddRange(rc.Samples)


        Return True
    End Function

    ''' <summary>
    ''' This searches in the cache for the correct resp cache that matches the given run and sample method
    ''' </summary>
    ''' <param name="run">The run that we are search for</param>
    ''' <param name="sm">The SampleMethod in which the respcache is cached by</param>
    ''' <returns>Either the respcache if it is found, or nothing.</returns>
    Private Function SearchCache(ByVal run As Run, ByVal sm As SampleMethod) As RespCache
        ' Searching registers an empty list for an unseen run, so the dictionary gains a key even
        ' on a miss. The first matching entry wins.
        Dim lrc As List(Of RespCache) = GetRespCacheForRun(run)
        For i As Integer = 0 To lrc.Count - 1
            Dim rc As RespCache
            rc = lrc(i)
            If (sm.Equals(rc.SampleMethod)) Then
                Return rc
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The actual caching function.
    ''' </summary>
    ''' <param name="run">The run that we are search for</param>
    ''' <param name="sm">The SampleMethod of the run is being sorted by</param>
    ''' <param name="num_samples">The number of samples that a given sample method and a run is determined to have</param>
    ''' <param name="result">The actual double samples that are being used for the GetSamples function</param>
    Protected Sub AddToCache(ByVal run As Run, ByVal sm As SampleMethod, ByVal num_samples As Integer, ByVal result As List(Of Double))
        If (sm.Method = SampleMethod.Type.RunSnaps) Then
        End If
        ' The entry records the run's Id rather than the run itself.
        Dim rc As New RespCache(run.Id, sm, num_samples, result)
        AddToCache(rc)
    End Sub

    Protected Sub AddToCache(ByVal rc As RespCache)
        SyncLock _RespCacheDict
            ' No duplicate check is made here. Callers go through SearchCache first.
            If Not _RespCacheDict.ContainsKey(rc.RunId) Then _RespCacheDict.Add(rc.RunId, New List(Of RespCache))
            _RespCacheDict(rc.RunId).Add(rc)
        End SyncLock
    End Sub

    Protected Function GetRespCacheForRun(ByVal thisRun As Run) As List(Of RespCache)
        Return GetRespCacheForRun(thisRun.Id)
    End Function

    Protected Function GetRespCacheForRun(ByVal runId As Integer) As List(Of RespCache)
        Dim lrc As List(Of RespCache)
        SyncLock _RespCacheDict
            ' Never returns Nothing. An unseen run gets an empty list, and the returned list is
            ' the live one stored in the dictionary.
            If Not _RespCacheDict.ContainsKey(runId) Then
                _RespCacheDict.Add(runId, New List(Of RespCache))
            End If
            lrc = _RespCacheDict(runId)
        End SyncLock
        Return lrc
    End Function
#End Region

#End Region

End Class 'Response
