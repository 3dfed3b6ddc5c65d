''' <summary>
''' Shared helpers that let code on any thread update an APRunForm: its command buttons, its text
''' boxes, its status label and its progress bar, and mark the run as finished. Each method checks
''' InvokeRequired. If the call is on another thread, the method posts itself to the form's UI
''' thread with BeginInvoke, using a cached delegate of the matching signature. That posted call
''' then finds InvokeRequired False and does the work. BeginInvoke returns at once, so the calling
''' thread never waits for the form to repaint.
''' </summary>
Public Class APRun

  ''' <summary>
  ''' The private constructor stops instances from being made, since every member is Shared.
  ''' </summary>
  Private Sub New()
  End Sub

#Region " Form UI Control Types "
  ''' <summary>
  ''' Each delegate type matches the signature of one Shared method, so that method can pass itself
  ''' to BeginInvoke.
  ''' </summary>
  Public Delegate Sub updateWindow_Delegate_Int(ByVal theWindow As APRunForm, ByVal theData As Integer, ByVal theControl As Control)
  Public Delegate Sub updateWindow_Delegate_Str(ByVal theWindow As APRunForm, ByVal theData As String, ByVal theControl As Control)
  Public Delegate Sub updateWindow_Delegate_CmdButtons(ByVal theWindow As APRunForm, ByVal fPlay As Boolean, ByVal fPause As Boolean, ByVal fStop As Boolean)
  Public Delegate Sub simFinished_Delegate(ByVal theWindow As APRunForm, ByVal closeWindow As Boolean)
  ''' <summary>
  ''' The Int overload of updateUI acts only on Progress, and the String overload acts only on
  ''' Output, Warning, OutputAndWarning and Status, so Graph passes through both with no effect.
  ''' </summary>
  Public Enum Control
    Output
    Warning
    OutputAndWarning
    Status
    Progress
    Graph
  End Enum


  Shared Sub updateCmdBtns(ByVal theWindow As APRunForm, ByVal fPlay As Boolean, ByVal fPause As Boolean, ByVal fStop As Boolean)
    Try
      With theWindow
        If .InvokeRequired Then
          ' A Static local keeps its value across calls, so the delegate is built on the first
          ' cross-thread call and reused after that.
          Static updateCB_Delegate As updateWindow_Delegate_CmdButtons
          If updateCB_Delegate Is Nothing Then
            updateCB_Delegate = New updateWindow_Delegate_CmdButtons(AddressOf updateCmdBtns)
          End If
          ' The same method is queued on the UI thread with the same arguments, and there it takes
          ' the Else branch.
          .BeginInvoke(updateCB_Delegate, New Object() {theWindow, fPlay, fPause, fStop})
        Else
          .cmdPlay.Enabled = fPlay
          .cmdPause.Enabled = fPause
          .cmdStop.Enabled = fStop
        End If
      End With
    Catch ex As Exception

    End Try
  End Sub
  Shared Sub simFinished(ByVal theWindow As APRunForm, ByVal closeWindow As Boolean)
    Try
      With theWindow
        If .InvokeRequired Then
          Static theSimFinished_Delegate As simFinished_Delegate
          If theSimFinished_Delegate Is Nothing Then
            theSimFinished_Delegate = New simFinished_Delegate(AddressOf simFinished)
          End If
          .BeginInvoke(theSimFinished_Delegate, New Object() {theWindow, closeWindow})
        Else
          .simulation = Nothing
          ' With closeWindow False, the simulation reference is dropped but the form stays open.
          If closeWindow Then
            .Close()
          End If
        End If
      End With
    Catch ex As Exception

    End Try
  End Sub
  'Used to output/update text in Output/Warning Text boxes 
  'and Status/Progress Bar info
  Shared Sub updateUI(ByVal theWindow As APRunForm, ByVal theData As Integer, ByVal theControl As Control)
    Try
      With theWindow
        If .InvokeRequired Then
          Static updateWindowInt_Delegate As updateWindow_Delegate_Int
          If updateWindowInt_Delegate Is Nothing Then
            updateWindowInt_Delegate = New updateWindow_Delegate_Int(AddressOf updateUI)
          End If
          .BeginInvoke(updateWindowInt_Delegate, New Object() {theWindow, theData, theControl})
        Else
          With theWindow
            Select Case theControl
              Case Control.Progress
                ' Value must lie between the bar's Minimum and Maximum, and a number outside that
                ' range throws, which lands in the Catch.
                .ProgressBar1.Value = theData
            End Select
          End With
        End If
      End With
    Catch ex As Exception

    End Try
  End Sub
  ''' <summary>
  ''' The String overload is chosen by the type of theData.
  ''' </summary>
  Shared Sub updateUI(ByVal theWindow As APRunForm, ByVal theData As String, ByVal theControl As Control)
    Try
      With theWindow
        If .InvokeRequired Then
          Static updateWindowStr_Delegate As updateWindow_Delegate_Str
          If updateWindowStr_Delegate Is Nothing Then
            updateWindowStr_Delegate = New updateWindow_Delegate_Str(AddressOf updateUI)
          End If
          .BeginInvoke(updateWindowStr_Delegate, New Object() {theWindow, theData, theControl})
        Else
          With theWindow
            Select Case theControl
              Case Control.Output
                ' AppendText adds to the text already there, so output builds up over the run.
                .txtRunOutput.AppendText(theData)
                .txtRunOutput.Select()
              Case Control.Warning
                .txtWarnOutput.AppendText(theData)
                .txtWarnOutput.Select()
              Case Control.OutputAndWarning
                .txtRunOutput.AppendText(theData)
                .txtRunOutput.Select()
                .txtWarnOutput.AppendText(theData)
                .txtWarnOutput.Select()
              Case Control.Status
                .lblStatus.Text = theData
                'display paused to the status when simulation is paused
                If theData.Length > 11 AndAlso theData.Substring(0, 11) = "Running ..." Then
                  If .simulation.paused Then
                    .lblStatus.Text = "Paused"
                  End If
                End If
            End Select
          End With
        End If
      End With
    Catch ex As Exception

    End Try
  End Sub

#End Region
End Class
