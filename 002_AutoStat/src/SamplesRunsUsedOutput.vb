Imports System.Collections.Generic

''' <summary>
''' RunsUsedOutput For Samples.
''' This is the class you want to derive from for Analysis that Samples.
''' </summary>
''' <remarks></remarks>
Public Class SamplesRunsUsedOutput
    Inherits RunsUsedOutput

    ''' <summary>
    ''' Stays Nothing until SetSamples is called; GetNumGroups reports 0 in that state.
    ''' </summary>
    Private _Samples As List(Of Samples) = Nothing

#Region "Construction and Destruction"
    ''' <summary>
    ''' Pass in the Analysis that Samples.
    ''' </summary>
    ''' <param name="thisAnalysis"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal thisAnalysis As Analysis)
        ' The base constructor runs first so that Analysis is set before the default sample method
        ' reads its snap length.
        MyBase.New(thisAnalysis)
        _Samples = Nothing
        XML_SetDefaultSampleMethod()
    End Sub

    ''' <summary>
    ''' The sample method is cleared before its reference is dropped. UsedRuns and AllRuns are left
    ''' in place on purpose.
    ''' </summary>
    Public Overrides Sub ClearAllRefs()
        ClearAllBaseRefs()

        ' clear the analysis (dont clear UsedRuns or AllRuns)
        If Not IsNothing(m_Analysis) Then
            m_Analysis = Nothing
        End If

        ' clear the SampleMethod
        If Not IsNothing(m_SampleMethod) Then
            m_SampleMethod.ClearAllRefs()
            m_SampleMethod = Nothing
        End If

        If Not IsNothing(_Samples) Then
            ' SetSamples keeps the caller's list, so this Clear also empties the list that was
            ' passed in.
            _Samples.Clear()
            _Samples = Nothing
        End If

    End Sub
#End Region


    ''' <summary>
    ''' When we change FVals, SampleMehtod, ColectionInterval, or number of warmup we
    ''' must change the Samples.  The way that we get the new list of Samples is 
    ''' why we have two classes that are related to this and generalizes RunsUsedOutput.
    ''' AutocorrOutput get the new list of Collected Runs and regenerates the samples while
    ''' the other classes may or may not regenerate Samples.  This function sets that new list
    ''' of samples.
    ''' </summary>
    ''' <param name="newSamples">The new Samples to be used for this Analysis.</param>
    ''' <remarks></remarks>
    Public Sub SetSamples(ByVal newSamples As List(Of Samples))
        ' Keeps the reference, not a copy. Later changes the caller makes to the list show up
        ' here.
        _Samples = newSamples
    End Sub

    ''' <summary>
    ''' Returns the number of Groups.  Which is the same as the number of Samples for This output.
    ''' </summary>
    ''' <returns>The number of groups.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetNumGroups() As Integer
        If _Samples Is Nothing Then
            Return 0
        End If
        Return _Samples.Count
    End Function

    ''' <summary>
    ''' Returns the Group Name for the ith group.
    ''' </summary>
    ''' <param name="i">The ith group whose name that you want.</param>
    ''' <returns>The ith group name.</returns>
    ''' <remarks>For Now this is just the FVal of the Analysis so that we can share
    ''' the code that comes from RunsUsedOutput which groups a header by FVals.</remarks>
    Public Overrides Function GetGroupName(ByVal i As Integer) As String
        ' The group name is the FVals text, which lets the grouping code in RunsUsedOutput label
        ' headers by factor values.
        Return _Samples(i).FVals.ToString
    End Function

    ''' <summary>
    ''' Returns the Groups for the ith group.
    ''' </summary>
    ''' <param name="i">The ith group for which you want the Runs that represent the group.</param>
    ''' <returns>The Runs corresponding to the ith group.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetGroup(ByVal i As Integer) As RunList
        Return m_Analysis.QualifySamples(i, _Samples)
    End Function

    ''' <summary>
    ''' Returns the number of Results for one run from the first Run that we have.
    ''' For Samples, we know that the number of results will be the same for all runs.
    ''' It returns -1 if _Samples.Count = 0.
    ''' </summary>
    ''' <returns>The Number of Results for one run in one group.  Note each group can have
    ''' a different number of results which is not what this function does.  This function
    ''' tries to ascertain all of the values from just one run.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetAllNumResults() As Integer
        ' Only replication deletion has a fixed count of one result per run. For any other method
        ' the count can differ per run, so -1 is returned and callers must use GetNumResults.
        If _Samples.Count = 0 Then Return -1
        Dim sm As SampleMethod = _Samples(0).SampleMethod
        If sm.Method = AutoStat.SampleMethod.Type.ReplicationDeletion Then
            Return 1
        End If
        Return -1
    End Function

    ''' <summary>
    ''' Returns the Number of Results for the Run number runNum from the specific group.
    ''' </summary>
    ''' <param name="group">The Group that contains the Run.</param>
    ''' <param name="runNum">The Index of the Run in the group.</param>
    ''' <returns>The number of results in the group, run with index runNum.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetNumResults(ByVal group As Integer, ByVal runNum As Integer) As Integer
        Dim sm As SampleMethod = _Samples(group).SampleMethod
        If sm.Method = AutoStat.SampleMethod.Type.ReplicationDeletion Then
            Return 1
        End If

        ' For other methods the count comes from the sample method applied to the run control of
        ' that run in the group's FitRuns.
        Dim theRun As Run = _Samples(group).FitRuns(runNum)
        Return sm.GetNumSamples(theRun.RunControl)
    End Function

#Region "Handling Analysis Changed Events"
    ''' <summary>
    ''' Just like Autocorr, SpectralAnalysis if the Sample Method needs to change or the
    ''' Used Runs must be checked, then this function will handle that.  For now we
    ''' don't allow the User to change the collection interval or the number of warmup runs.
    ''' </summary>
    ''' <param name="theAnalysis">The Changing Analysis, if It is our Analysis then we
    ''' must do something.</param>
    ''' <remarks></remarks>
    Public Overrides Sub OnAnalysisChanged_Handler(ByVal theAnalysis As Analysis)
        ' Changes raised for other analyses are ignored.
        If (theAnalysis Is Me.Analysis) Then
            AnalysisChanged(theAnalysis)
        End If
    End Sub

    Public Sub AnalysisChanged(ByVal theAnalysis As Analysis)
        ' The SampleMethod must change when FVals change because we have the snap length in the
        ' case when the user clicks custom on the collection interval. We are in
        ' trouble if the new Sample Method does not match up with the number of 
        ' Snaps in all of the Runs.  Because of this, we need to get the correct
        ' run length from the each run.
        XML_SetDefaultSampleMethod()

        theAnalysis.FactorValuesChanged()
    End Sub
#End Region

    ''' <summary>
    ''' If the Analysis is not nothing then we create a SampleMethod
    ''' that the user can't choose!
    ''' </summary>
    ''' <remarks>I doubt that a val user should be allowed to change the 
    ''' SampleMethod for the Samples output.</remarks>
    Public Overrides Sub XML_SetDefaultSampleMethod()
        ' When Analysis is Nothing the previous SampleMethod is kept unchanged.
        If Not IsNothing(Analysis) Then
            SampleMethod = New SampleMethod(New Time(Analysis.SnapLength, Analysis.SnapUnits), Global.AutoStat.SampleMethod.Type.RunSnaps)
        End If
    End Sub


End Class
