Imports System.Collections.Generic
Imports System.Math

''' <summary>
''' Output for a WarmupAnalysis. It keeps all completed runs that match the analysis in UsedRuns and
''' shows them as a single group.
''' </summary>
Public Class WarmupOutput
    Inherits RunsUsedOutput

#Region "Construction and Destruction"
    ' delete handler will still be fine when the batches get too old
    Public Sub New(ByVal theAnalysis As WarmupAnalysis)
        ' Recalculate fills UsedRuns from the runs that are already done. The handlers then stay
        ' attached, keeping this object reachable from RunContainer, until ClearAllRefs removes
        ' them.
        MyBase.New(theAnalysis)
        Recalculate(Nothing)
        AddHandler RunContainer.OnRunCompleted, AddressOf OnRunCompleted_Handler
        AddHandler RunContainer.OnRunsDeleted, AddressOf OnRunsDeleted_Handler
    End Sub

    Public Overrides Sub ClearAllRefs()
        ClearAllBaseRefs()
        ' ClearAllRefs must run before the output is discarded, or completed and deleted runs keep
        ' reaching it.
        RemoveHandler RunContainer.OnRunCompleted, AddressOf OnRunCompleted_Handler
        RemoveHandler RunContainer.OnRunsDeleted, AddressOf OnRunsDeleted_Handler

        ' clear the analysis
        If Not IsNothing(m_Analysis) Then
            m_Analysis = Nothing
        End If

        ' clear the SampleMethod
        If Not IsNothing(m_SampleMethod) Then
            m_SampleMethod.ClearAllRefs()
            m_SampleMethod = Nothing
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Returns the Analysis for which this is the Output.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shadows ReadOnly Property Analysis() As WarmupAnalysis
        Get
            ' The constructor only accepts a WarmupAnalysis, so this cast holds unless the base
            ' analysis is replaced by another type.
            Return CType(MyBase.Analysis, WarmupAnalysis)
        End Get
    End Property

#Region "All Runs Functions"
    ' Almost all This functions call the RunList container variables, so most things should
    ' already be handled.  For those that need just a little more, that code is written here

#Region "Exposed Run Functions"
    Public Function GetNumRuns() As Integer
        Return UsedRuns.Count
    End Function

    Public Function GetRun(ByVal i As Integer) As Run
        Return UsedRuns.Item(i)
    End Function

#End Region

#Region "Cleanup Ctrl Change Events"

    ''' <summary>
    ''' This function verifies that the Runs account for all the non-ignored factors
    ''' and that the Number of Snaps and snap lenth are correct.  These things can get
    ''' out of date when we change the Number of Snaps or Snap lengths.  
    ''' </summary>
    ''' <remarks>If all runs are good all of the time, then we could probably remove
    ''' all of this protective code.  However, these functions a triggered on a Change
    ''' NumSnap/SnapLen/NumNonIngFacs and so even if the stay in sync, it will not be
    ''' detected.</remarks>
    Private Sub VerifyUsedRuns()
        ' Remove the Used Runs that do not sync with WarmupAnalysis
        ' This would be fixed in the Runs are coordinated with the current Num Snap/Len
        ' and Factor values.
        ' Remove any runs that are no longer in sync from the UsedRuns
        ' Note:  This could be very slow if Number of unusedRuns is large
        Dim Remove As New List(Of Run)
        ' A used run is dropped when its snap count differs from NumSnaps in either direction,
        ' when any of the first NumSnaps snap lengths differs, or when its FVals differ from the
        ' constant pairs, ignoring defaults.
        Dim NumSnaps As Integer = Analysis.NumSnaps
        Dim SnapLen As Time = New Time(Analysis.SnapLength, Analysis.SnapUnits)
        Dim ConstFVP As FactorValuePairList = Analysis.ConstFactorValuePairs

        For Each theRun As Run In UsedRuns
            Dim theRunControl As RunControl = theRun.RunControl
            If (theRunControl.SnapCount <> NumSnaps) Then
                ' Has incorrect number of Snaps remove it
                Remove.Add(theRun)
            Else
                ' Check Snap Lengths are the same
                Dim index As Integer
                For index = 0 To NumSnaps - 1
                    If SnapLen.Compare(theRunControl.GetSnapLenOf(index)) <> 0 Then Exit For
                Next
                ' index < NumSnaps only when the loop left early on a mismatched length. With
                ' NumSnaps = 0 the loop does not run and only the FVals test applies.
                If index < NumSnaps Then
                    Remove.Add(theRun)
                ElseIf Not theRun.FVals.EqualsIgnoreDefault(ConstFVP) Then
                    Remove.Add(theRun)
                End If
            End If
        Next

        ' Removals are gathered first and applied after the loop so UsedRuns is not changed while
        ' it is being enumerated.
        For Each theRun As Run In Remove
            Analysis.RemoveUsedRun(theRun)
        Next

    End Sub



    ''' <summary>
    ''' This function calculates the Runs that are no longer part of the DoneRuns
    ''' list.  This would happen if we change a Factor value to excluded.  The
    ''' runs left in the Done runs would be ones that had the same factor value but
    ''' have different ignored values.  We also do small recalculations when a Run is 
    ''' added to the list.
    ''' </summary>
    ''' <remarks>This function could become very slow and may need optimization.  we
    ''' could have a hash table of runs that with the current values of FVals, Num Snap, and
    ''' snap length in order to quickly see if a Run needs to be added.</remarks>
    Private Sub Recalculate(ByVal arg As Object)
        ' Fixed Problem 468 so that FValGroup and Used runs cannot get disconnected!
        Dim DoneRuns As RunList = RunContainer.DoneRuns
        ' This pass only adds runs and never removes them. Unlike VerifyUsedRuns, it accepts runs
        ' with more snaps than NumSnaps, as long as their first NumSnaps lengths match.
        Dim NumSnaps As Integer = Analysis.NumSnaps
        Dim SnapLen As Time = New Time(Analysis.SnapLength, Analysis.SnapUnits)
        Dim ConstFVP As FactorValuePairList = Analysis.ConstFactorValuePairs

        If SnapLen Is Nothing Then
            Exit Sub
        End If

        ' go through all of the Done Runs.  If they are not already in the UsedRuns
        ' and if it has the same number of factors and is of the correct length, then
        ' it should be put in the UsedList.
        For i As Integer = 0 To DoneRuns.Count() - 1
            Dim theRun As Run = DoneRuns.Item(i)
            ' Runs that are already used are skipped, so calling this again does not add
            ' duplicates.
            If UsedRuns.Contains(theRun) Then Continue For
            Dim theRunControl As RunControl = theRun.RunControl

            If theRunControl.SnapCount >= NumSnaps Then
                ' For now we don't care if it has more than the number of snaps
                Dim index As Integer
                For index = 0 To NumSnaps - 1
                    If SnapLen.Compare(theRunControl.GetSnapLenOf(index)) <> 0 Then Exit For
                Next
                ' index >= NumSnaps only when every one of the first NumSnaps snap lengths
                ' matched.
                If index >= NumSnaps Then
                    ' Does not have the correct Factor values
                    If Not theRun.FVals.EqualsIgnoreDefault(ConstFVP) Then
                        Continue For
                    End If

                    If Not UsedRuns.Contains(theRun) Then
                        Analysis.AddUsedRun(theRun, False)
                    End If
                End If
            End If
        Next

        ' the runs should contain the same number of factor values, since we don't
        ' mind runs with extra values (i.e. more factors/responses), we shouldn't
        ' boot the runs with MORE factors than we care about, let the user's intelligence
        ' handle that.
        ' the only difference can be the values (as tested above) so let's see if we want
        ' to keep this run.

        SampleMethod = New SampleMethod(SnapLen, Global.AutoStat.SampleMethod.Type.Batch)
        AnalysisContainer.RaiseAnalysisRunsNeededChangedEvent(Analysis)
    End Sub

#End Region

#End Region


#Region "Samples Functions"
    ' All of these functions should use CalculateSamples to do the calculations
    ' The class that derives from this will be able to override certain functions
    ' to swap the Data members and still have most of the same functions
    ' However, if the GetSamples() is not over written then this will call
    ' The CalculateSamples to get the current Samples.

#Region "Exposed Samples Functions"
    ''' <summary>
    ''' This function returns the Number of Groups the Output will be displaying
    ''' For WarmupOuput, you will get one group even if Samples has multiple
    ''' components per each run.
    ''' </summary>
    ''' <returns>The Number of Groups that will be displayed.  
    ''' For Most outputs will be equal to 1.  For AutocorrOuput it will be the num of Groups.
    ''' For DeltaOutput it will be Number of Runs - 1.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetNumGroups() As Integer
        Return 1
    End Function

    ''' <summary>
    ''' For Warmup output no matter if there are FVals or not
    ''' or what CollectionOption we want just one group.
    ''' </summary>
    ''' <param name="i">Which group</param>
    ''' <returns>"Warmup Runs"</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetGroupName(ByVal i As Integer) As String
        Return "Warmup Runs"
    End Function

    ''' <summary>
    ''' Returns the Group that is the ith GroupName from 0 to GetNumGroup()-1
    ''' </summary>
    ''' <param name="i">ith Group whose runs you want to access.</param>
    ''' <returns>The Runs that make up the ith Group.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetGroup(ByVal i As Integer) As RunList
        ' A new RunList is built on every call. i is not used because there is only one group.
        Return New RunList(UsedRuns)
    End Function

    ''' <summary>
    ''' Returns the Number of Results for the Run number run from the specific group.
    ''' </summary>
    ''' <param name="group">The Group that contains the Run.</param>
    ''' <param name="run">The Index of the Run in the group.</param>
    ''' <returns>The number of results in the group, run with index Run.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetNumResults(ByVal group As Integer, ByVal run As Integer) As Integer
        ' Every run reports NumSnaps results, whatever the group or run index and however many
        ' extra snaps the run holds.
        Return Analysis.NumSnaps
    End Function

    ''' <summary>
    ''' Returns the Total Number of Results not counting the Number of Runs in this Analysis.
    ''' </summary>
    ''' <returns>The Number of Results for One Run.</returns>
    ''' <remarks></remarks>
    Public Overrides Function GetAllNumResults() As Integer
        Return Analysis.NumSnaps
    End Function

    ''' <summary>
    ''' Handles the RunCompleted events coming from the RunContainer.
    ''' </summary>
    ''' <param name="theRun">The Run that completed.</param>
    ''' <remarks></remarks>
    Public Sub OnRunCompleted_Handler(ByVal theRun As Run)
        ' A new run completed so recalculate the results;
        If theRun.IsErrorRun Then Exit Sub
        Recalculate(Nothing)
    End Sub

    ''' <summary>
    ''' Handles the RunsDeleted events coming from the RunContainer.
    ''' </summary>
    ''' <param name="theRuns">The List of Runs that have been deleted.</param>
    ''' <remarks></remarks>
    Public Sub OnRunsDeleted_Handler(ByVal theRuns As List(Of Run))
        ' Deleted runs only leave UsedRuns here; no recalculation follows.
        For Each aRun As Run In theRuns
            Analysis.RemoveUsedRun(aRun)
        Next
    End Sub

    ''' <summary>
    ''' Handles the AnalysisChanged events coming from the Container.
    ''' </summary>
    ''' <param name="theAnalysis">The Analysis that changed.</param>
    ''' <remarks></remarks>
    Public Overrides Sub OnAnalysisChanged_Handler(ByVal theAnalysis As Analysis)
        ' This class is slightly different from the rest because these are all
        ' of the runs that make up the analysis whereas Batch, Independent
        ' Replication Deletion Output is only the different number...

        ' Analysis that are handled change these items:
        ' Number of Snaps or Snap Len (Removes extra Runs and checks that shorter Runs get thrown out)
        ' A change to the Num of Ignored Factors, Don't delete any runs but only add runs if they have
        ' the same Factors with the changed ignored factors.
        ' 
        ' Changing any other items does not Require an update of the Samples
        If (theAnalysis Is Me.Analysis) Then
            ' Out-of-date runs are removed first, then done runs that match the new settings are
            ' added.
            VerifyUsedRuns()
            Recalculate(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' If the Analysis is not nothing then we create a SampleMethod
    ''' that the user can't choose!
    ''' </summary>
    ''' <remarks>I doubt that a val user should be allowed to change the 
    ''' SampleMethod for the Warmup output.</remarks>
    Public Overrides Sub XML_SetDefaultSampleMethod()
        ' When Analysis is Nothing the previous SampleMethod is kept unchanged.
        If Not IsNothing(Analysis) Then
            SampleMethod = New SampleMethod(New Time(Analysis.SnapLength, Analysis.SnapUnits), Global.AutoStat.SampleMethod.Type.Batch)
        End If
    End Sub
#End Region

#End Region

End Class
