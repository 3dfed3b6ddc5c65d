' Groups completed runs into Samples objects, one for each sample method and set of non-default
' factor values. GetSamples registers a sample method and creates, or finds, the Samples for a
' factor set. A new Samples is filled from runs already done. Run-completed and runs-deleted
' events then keep every registered Samples up to date. Lookups go through a dictionary keyed by
' SMFacVals, whose hash mixes a stored factor-list hash with the sample method's hash. Each key
' holds a list of FacValsSamples matched by their exact factor values. A single shared instance is
' created on first access and discarded by ClearAllRefs.
Imports System.Collections.Generic

'This object keeps track of all the Samples objects.
Public Class SamplesManager

    ''' <summary>
    ''' Shared instance; ClearAllRefs sets it back to Nothing, so the next Instance call builds a
    ''' new manager.
    ''' </summary>
    Private Shared m_Instance As SamplesManager

    'Record of current sample methods
    Private m_SampleMethods As New List(Of SampleMethod)
    'Record of all Samples objects
    Private m_FacValsSamples As New Dictionary(Of SMFacVals, List(Of FacValsSamples))

    Private Sub New()
        ' Handlers are subscribed once per instance and removed in ClearAllRefs.
        AddHandler RunContainer.OnRunCompleted, AddressOf OnRunCompleted_Handler
        AddHandler RunContainer.OnRunsDeleted, AddressOf OnRunsDeleted_Handler
        'Add all runs
        For Each r As Run In RunContainer.DoneRuns
            NewRun(r)
        Next
    End Sub

    'Instance of Samples Manager.
    Public Shared ReadOnly Property Instance() As SamplesManager
        Get
            ' Created lazily, so the constructor's event subscriptions happen only when something
            ' first asks for the instance.
            If IsNothing(m_Instance) Then m_Instance = New SamplesManager()
            Return m_Instance
        End Get
    End Property

    ''' <summary>
    ''' Tests to see whether an instance of SamplesManager exists
    ''' </summary>
    ''' <value>True if the class has been created, False otherwise</value>
    Public Shared ReadOnly Property HasInstance() As Boolean
        Get
            Return Not IsNothing(m_Instance)
        End Get
    End Property

    ''' <summary>
    ''' The key built here clones the method and strips default factor values. The inner list is
    ''' searched with the caller's values unchanged. A missing entry or list is created. A Samples
    ''' object is made only once per entry and then back-filled from done runs, so later calls
    ''' return the same object.
    ''' </summary>
    Public Function GetSamples(ByVal sm As SampleMethod, ByVal vals As FactorValuePairList) As Samples
        Dim smFacVals As New SMFacVals(sm, vals)
        If Not m_SampleMethods.Contains(sm) Then m_SampleMethods.Add(sm)
        'Get samples object for this set of factor values (create if not there)
        Dim facValsSamplesList As List(Of FacValsSamples) = Nothing
        Dim facValsSamples As FacValsSamples = Nothing
        If m_FacValsSamples.ContainsKey(smFacVals) Then
            facValsSamplesList = m_FacValsSamples(smFacVals)
            For Each fvs As FacValsSamples In facValsSamplesList
                If fvs.FVals.Equals(vals) Then
                    facValsSamples = fvs
                    Exit For
                End If
            Next
        End If
        If IsNothing(facValsSamples) Then
            ' The stored FacValsSamples keeps its own clone of vals, so later changes to the
            ' caller's list do not alter it.
            facValsSamples = New FacValsSamples(vals, Nothing)
            If Not IsNothing(facValsSamplesList) Then
                facValsSamplesList.Add(facValsSamples)
            Else
                facValsSamplesList = New List(Of FacValsSamples)
                facValsSamplesList.Add(facValsSamples)
                m_FacValsSamples.Add(smFacVals, facValsSamplesList)
            End If
        End If
        If IsNothing(facValsSamples.Samples) Then
            facValsSamples.Samples = New Samples(sm, vals)
            ' A brand-new Samples starts empty; CheckAllRuns fills it with matching runs that
            ' finished earlier.
            CheckAllRuns(smFacVals, facValsSamples.Samples)
        End If
        Return facValsSamples.Samples
    End Function

    Public Sub NewRun(ByVal thisRun As Run)
        AddRun(thisRun, True)
    End Sub

    Public Function Valid() As Boolean
        Return Valid(False)
    End Function

    ''' <summary>
    ''' With the flag set, it fails when any key still holds default values. It always fails when an
    ''' entry's values, once stripped of defaults, differ from its key's values.
    ''' </summary>
    Public Function Valid(ByVal checkSMFacValsDefaultValues As Boolean) As Boolean
        Dim isValid As Boolean = True
        'Check to see if we have FVals in smFVals that are non zero
        'If we save this set of FVals, we will loose a sample method
        If checkSMFacValsDefaultValues Then
            For Each sf As SMFacVals In m_FacValsSamples.Keys
                Dim tempVals As FactorValuePairList = sf.FVals.Clone()
                tempVals.RemoveDefaultValues()
                If Not tempVals.Equals(sf.FVals) Then
                    isValid = False
                End If
            Next
        End If
        For Each smFvs As SMFacVals In m_FacValsSamples.Keys
            Dim fvsList As List(Of FacValsSamples) = m_FacValsSamples(smFvs)
            For Each fvs As FacValsSamples In fvsList
                Dim tempVals As FactorValuePairList = fvs.FVals.Clone()
                tempVals.RemoveDefaultValues()
                If Not tempVals.Equals(smFvs.FVals) Then
                    isValid = False
                End If
            Next
        Next
        Return isValid
    End Function

    Public Sub ClearAllRefs()

        ' Unsubscribing first stops event handlers from touching the collections that are torn
        ' down below.
        RemoveHandler RunContainer.OnRunCompleted, AddressOf OnRunCompleted_Handler
        RemoveHandler RunContainer.OnRunsDeleted, AddressOf OnRunsDeleted_Handler

        If Not IsNothing(m_SampleMethods) Then
            m_SampleMethods.Clear()
            m_SampleMethods = Nothing
        End If
        If Not IsNothing(m_FacValsSamples) Then
            For Each fvsl As List(Of FacValsSamples) In m_FacValsSamples.Values
                For Each fvs As FacValsSamples In fvsl
                    fvs.ClearAllRefs()
                Next
            Next
            For Each smFVS As SMFacVals In m_FacValsSamples.Keys
                smFVS.ClearAllRefs()
            Next
            m_FacValsSamples.Clear()
            m_FacValsSamples = Nothing
        End If
        ' After this, the old manager's lists are Nothing and only a new instance from Instance
        ' should be used.
        m_Instance = Nothing
    End Sub

    Private Sub OnRunCompleted_Handler(ByVal CompletedRun As Run)
        ' Error runs are never added to any Samples.
        If Not CompletedRun.IsErrorRun Then
            NewRun(CompletedRun)
        End If
    End Sub

    Private Sub OnRunsDeleted_Handler(ByVal theRuns As List(Of Run))
        RemoveRuns(theRuns)
    End Sub

    'Add a run to a samples object.  Go thru all samplemethods and all Samples objects,
    'Adding this run to any sample objects that this run is compatible with.
    Private Sub AddRun(ByVal thisRun As Run, ByVal isNew As Boolean)
        ' Until GetSamples has registered a method there are no Samples to fill, so the run is
        ' ignored.
        If m_SampleMethods.Count = 0 Then Exit Sub 'No sample methods.  Nothing to do.
        Dim addedRun As Boolean = False
        For Each sm As SampleMethod In m_SampleMethods
            If sm.GetNumSamples(thisRun.RunControl) <> 0 Then
                'Get the samples for this Run
                Dim smFV As New SMFacVals(sm, thisRun.FVals, thisRun.FValsHashCode)
                If m_FacValsSamples.ContainsKey(smFV) Then
                    Dim fvsList As List(Of FacValsSamples) = m_FacValsSamples(smFV)
                    For Each fvs As FacValsSamples In fvsList
                        ' A run joins only Samples whose sample method uses the same run control
                        ' as the run.
                        If Not IsNothing(fvs.Samples) AndAlso _
                            thisRun.RunControl.Equals(fvs.Samples.SampleMethod.GetRunControl) Then
                            AddRun(thisRun, fvs.Samples, isNew)
                            addedRun = True
                        End If
                    Next
                End If
            End If
        Next
        If addedRun Then
            ' One change event is raised per call, however many Samples received the run.
            RunContainer.RaiseSamplesManagerRunsChangedEvent(True)
        End If
    End Sub

    'Add a Run to the samples object
    Private Sub AddRun(ByVal thisRun As Run, ByVal thisSamples As Samples, ByVal isNew As Boolean)
        ' The FitRuns check keeps a run from being added twice when events and the back-fill both
        ' reach it.
        If Not thisSamples.FitRuns.Contains(thisRun) Then
            thisSamples.AddRun(thisRun)
        End If
    End Sub

    Private Sub CheckAllRuns(ByVal theSMFV As SMFacVals, ByVal theSamples As Samples)
        For Each r As Run In RunContainer.DoneRuns
            ' The cheap integer hash test comes before the full factor-list comparison, so most
            ' non-matching runs are rejected early.
            If (theSamples.SampleMethod.GetNumSamples(r.RunControl) > 0) AndAlso (r.RunControl.Equals(theSamples.SampleMethod.GetRunControl)) AndAlso _
                (theSMFV.FValsHashCode = r.FValsHashCode) AndAlso (theSMFV.FVals.Equals(r.FVals)) Then
                AddRun(r, theSamples, True)
            End If
        Next
    End Sub

    Private Sub RemoveRuns(ByVal theRuns As List(Of Run))
        ' Mirrors AddRun: each deleted run is looked up under every method that samples its run
        ' control, and removed from each Samples that holds it.
        If m_SampleMethods.Count = 0 Then Exit Sub 'No sample methods.  Nothing to do.
        Dim removedRuns As Boolean = False
        For Each r As Run In theRuns
            For Each sm As SampleMethod In m_SampleMethods
                If sm.GetNumSamples(r.RunControl) <> 0 Then
                    'Get the samples for this Run
                    Dim smFV As New SMFacVals(sm, r.FVals, r.FValsHashCode)
                    If m_FacValsSamples.ContainsKey(smFV) Then
                        Dim fvsList As List(Of FacValsSamples) = m_FacValsSamples(smFV)
                        For Each fvs As FacValsSamples In fvsList
                            If Not IsNothing(fvs.Samples) Then
                                If fvs.Samples.RemoveRun(r) Then
                                    removedRuns = True
                                End If
                            End If
                        Next
                    End If
                End If
            Next
        Next
        If removedRuns Then
            ' The False argument marks the change as a removal, where AddRun passes True.
            RunContainer.RaiseSamplesManagerRunsChangedEvent(False)
        End If
    End Sub


End Class

'Small class containing a Samples object plus a set of FactorValuePairs
Public Class FacValsSamples
    Private m_FVals As FactorValuePairList = Nothing
    Private m_Samples As Samples = Nothing

    Public Sub New(ByVal theFVals As FactorValuePairList, ByVal theSamples As Samples)
        ' The factor list is cloned, so this entry's values are independent of the caller's list.
        m_FVals = theFVals.Clone()
        m_Samples = theSamples
    End Sub

    Public Property FVals() As FactorValuePairList
        Get
            Return m_FVals
        End Get
        Set(ByVal value As FactorValuePairList)
            m_FVals = value
        End Set
    End Property
    Public Property Samples() As Samples
        Get
            Return m_Samples
        End Get
        Set(ByVal value As Samples)
            m_Samples = value
        End Set
    End Property

    ''' <summary>
    ''' Two entries are equal when their factor values are equal; the Samples object plays no part.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim fvs = TryCast(obj, FacValsSamples)
        If fvs Is Nothing Then Return False
        If m_FVals.Equals(fvs.FVals) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Tears down both the factor list and the Samples, then drops the references.
    ''' </summary>
    Public Sub ClearAllRefs() 'Used to help get rid of reference counting issues
        If Not IsNothing(m_FVals) Then
            m_FVals.ClearAllRefs()
            m_FVals = Nothing
        End If
        If Not IsNothing(m_Samples) Then
            m_Samples.ClearAllRefs()
            m_Samples = Nothing
        End If
    End Sub

End Class

'Structure to link a FactorValuePairList with a SampleMethod
Public Class SMFacVals

    ''' <summary>
    ''' These fields are public as well as exposed through properties; the setters behind the
    ''' properties are private.
    ''' </summary>
    Public _FVals As FactorValuePairList
    Public _SampleMethod As SampleMethod
    Public _FValsHashCode As Integer = 0 'Hashcode of faktorValuePairlist
    '30-May-11 - store copy of hashcode to sppeed Equals comparison in large Runlists
    ' int value is first compared and saves expense of comparing vals in several pick items

    Public Sub New(ByVal sm As SampleMethod, ByVal newVals As FactorValuePairList)
        ' This constructor copies both inputs, strips default factor values, and computes the hash
        ' from the stripped list. Keys made this way therefore compare on non-default values only.
        _SampleMethod = sm.Clone
        _FVals = newVals.Clone
        _FVals.RemoveDefaultValues()
        _FValsHashCode = _FVals.GetHashCode()
    End Sub

    Public Sub New(ByVal sm As SampleMethod, ByVal newVals As FactorValuePairList, ByVal valsHashCode As Integer)
        ' This constructor stores the given objects and hash as they are. Callers must pass a hash
        ' that matches the list for dictionary lookups to find anything.
        _SampleMethod = sm
        _FVals = newVals
        _FValsHashCode = valsHashCode
    End Sub

    Public Property FVals() As FactorValuePairList
        Get
            Return _FVals
        End Get
        Private Set(ByVal value As FactorValuePairList)
            _FVals = value
        End Set
    End Property

    Public Property SampleMethod() As SampleMethod
        Get
            Return _SampleMethod
        End Get
        Private Set(ByVal value As SampleMethod)
            _SampleMethod = value
        End Set
    End Property

    Public Function FValsHashCode() As Integer
        Return _FValsHashCode
    End Function

    ''' <summary>
    ''' The sum is taken as a Double, so two large Integer hashes add without overflow. For example,
    ''' 2147483647 plus 1 gives 2147483648.0, which is then hashed again.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Dim dblHashCode As Double = _FValsHashCode
        dblHashCode += _SampleMethod.GetHashCode()
        Return dblHashCode.GetHashCode()
    End Function

    ''' <summary>
    ''' Equality needs both the factor values and the sample method to match. The stored hash is not
    ''' compared here.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim objAsSMFacVals As SMFacVals = TryCast(obj, SMFacVals)
        If objAsSMFacVals Is Nothing Then Return False

        If _FVals.Equals(objAsSMFacVals.FVals) AndAlso _SampleMethod.Equals(objAsSMFacVals.SampleMethod) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Used by the manager's ClearAllRefs; it also tears down the factor list and sample method
    ''' this key holds.
    ''' </summary>
    Public Sub ClearAllRefs() 'Used to help get rid of reference counting issues
        If Not IsNothing(_FVals) Then
            _FVals.ClearAllRefs()
            _FVals = Nothing
        End If
        If Not IsNothing(_SampleMethod) Then
            _SampleMethod.ClearAllRefs()
            _SampleMethod = Nothing
        End If
    End Sub

End Class
