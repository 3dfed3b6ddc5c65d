' Shows the progress of a comparison run on four bars (two reads, generate and build), along with
' two file-name labels and an entity-name label. Every public update can be called from any
' thread: off the UI thread, each method re-posts itself with BeginInvoke and then runs its Else
' branch on the UI thread. Once Finished sets the flag, updates to the bars and file names are
' ignored until Reset clears it. IncrementProgress collects small steps in per-type buffers and
' pushes them to the bar through Progress, which clamps values to the bar's Maximum.
Namespace ZalvaNexAP.Applications.Compare.Controls
Public Class ACProgressDisplay

    Public Enum ProgressType
        Read1 = 0
        Read2
        Generate
        Build
        TypeCount
    End Enum

    Private MyFinishedFlag As Boolean = False
    ''' <summary>
    ''' The array's upper bound is TypeCount, so it has one slot more than the four real kinds; it
    ''' is indexed by the ProgressType value.
    ''' </summary>
    Private MyProgressBuffers(ProgressType.TypeCount) As Integer

    ''' <summary>
    ''' Threshold for flushing buffered increments. For example, steps of 3 give 3, 6, 9 and then
    ''' 12, so the bar moves once by 12.
    ''' </summary>
    Private Const INCREMENT_BUFFER As Integer = 10

#Region "Constructor"
    Public Sub New()

        'Call the InitializeComponent method to set the 
        'initial values of the form.
        InitializeComponent()

        'Reset
        For i As Integer = 0 To ProgressType.TypeCount - 1
            MyProgressBuffers(i) = 0
        Next
    End Sub
#End Region

#Region "Public Methods"

    Private Delegate Sub ProgressDelegate(ByVal Type As ProgressType, ByVal Value As Integer)
    Private Delegate Sub ProgressFinishedDelegate(ByVal Type As ProgressType)

    Public Sub InitProgressBar(ByVal theType As ProgressType, ByVal theMax As Integer)
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            ' Created once for this method and reused on later calls. BeginInvoke returns at once,
            ' so the worker does not wait for the bar to change.
            Static theDelegate As New ProgressDelegate(AddressOf InitProgressBar)
            Dim theArgs(1) As Object
            theArgs(0) = theType
            theArgs(1) = theMax
            Me.BeginInvoke(theDelegate, theArgs)
        Else
            If (MyFinishedFlag) Then
                Exit Sub
            End If

            ' Drops increments still buffered from an earlier run so that they are not added to
            ' the new range.
            MyProgressBuffers(theType) = 0
            Select Case theType
                Case ProgressType.Read1
                    ReadProgress1.Value = 0
                    ReadProgress1.Maximum = theMax
                Case ProgressType.Read2
                    ReadProgress2.Value = 0
                    ReadProgress2.Maximum = theMax
                Case ProgressType.Generate
                    GenerateProgress.Value = 0
                    GenerateProgress.Maximum = theMax
                Case ProgressType.Build
                    BuildProgress.Value = 0
                    BuildProgress.Maximum = theMax
            End Select
        End If
    End Sub

    Public Sub ProgressFinished(ByVal type As ProgressType)
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            Static theDelegate As New ProgressFinishedDelegate(AddressOf ProgressFinished)
            Dim theArgs(0) As Object
            theArgs(0) = type
            Me.BeginInvoke(theDelegate, theArgs)
        Else

            Dim theMax As Integer

            If (MyFinishedFlag) Then
                Exit Sub
            End If

            ' Fills the bar to its current Maximum. Progress is already on the UI thread here, so
            ' it does not post the call again.
            Try

                Select Case type
                    Case ProgressType.Read1
                        theMax = ReadProgress1.Maximum
                    Case ProgressType.Read2
                        theMax = ReadProgress2.Maximum
                    Case ProgressType.Generate
                        theMax = GenerateProgress.Maximum
                    Case ProgressType.Build
                        theMax = BuildProgress.Maximum
                End Select
                Progress(type, theMax)
            Catch ex As Exception
            End Try

        End If
    End Sub

    Public Sub Progress(ByVal Type As ProgressType, ByVal Value As Integer)
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            Static theDelegate As New ProgressDelegate(AddressOf Progress)
            Dim theArgs(1) As Object
            theArgs(0) = Type
            theArgs(1) = Value
            Me.BeginInvoke(theDelegate, theArgs)
        Else

            If (MyFinishedFlag) Then
                Exit Sub
            End If

            Try
                Select Case Type
                    Case ProgressType.Read1
                        ' Clamps overshoot. With Maximum 100, a value of 130 is shown as 100. A
                        ' value below the bar's Minimum is rejected by the ProgressBar, and the
                        ' empty Catch ignores that.
                        If Value > ReadProgress1.Maximum Then Value = ReadProgress1.Maximum
                        ReadProgress1.Value = Value
                    Case ProgressType.Read2
                        If Value > ReadProgress2.Maximum Then Value = ReadProgress2.Maximum
                        ReadProgress2.Value = Value
                    Case ProgressType.Generate
                        If Value > GenerateProgress.Maximum Then Value = GenerateProgress.Maximum
                        GenerateProgress.Value = Value
                    Case ProgressType.Build
                        If Value > BuildProgress.Maximum Then Value = BuildProgress.Maximum
                        BuildProgress.Value = Value
                End Select
            Catch ex As Exception
            End Try
        End If
    End Sub

    Public Sub IncrementProgress(ByVal Type As ProgressType, ByVal Increment As Integer)
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            Static theDelegate As New ProgressDelegate(AddressOf IncrementProgress)
            Dim theArgs(1) As Object
            theArgs(0) = Type
            theArgs(1) = Increment
            Me.BeginInvoke(theDelegate, theArgs)
        Else

            If (MyFinishedFlag) Then
                Exit Sub
            End If

            ' Increments add up here without touching the bar until their total reaches
            ' INCREMENT_BUFFER.
            MyProgressBuffers(CInt(Type)) += Increment
            If MyProgressBuffers(CInt(Type)) >= INCREMENT_BUFFER Then
                Select Case Type
                    Case ProgressType.Read1
                        ' Adds the whole buffer to the bar's current value. With the bar at 95 of
                        ' 100 and a buffer of 12, this calls Progress(107), which clamps the bar
                        ' to 100.
                        Progress(Type, ReadProgress1.Value + MyProgressBuffers(CInt(Type)))
                    Case ProgressType.Read2
                        Progress(Type, ReadProgress2.Value + MyProgressBuffers(CInt(Type)))
                    Case ProgressType.Generate
                        Progress(Type, GenerateProgress.Value + MyProgressBuffers(CInt(Type)))
                    Case ProgressType.Build
                        Progress(Type, BuildProgress.Value + MyProgressBuffers(CInt(Type)))
                End Select
                ' Cleared even when Progress clamped the value. A remainder below the threshold is
                ' shown only when ProgressFinished or Progress sets the bar directly.
                MyProgressBuffers(CInt(Type)) = 0
            End If

        End If
    End Sub

    Public ReadOnly Property FileName1() As String
        Get
            ' Reads the label text on the calling thread without marshaling. It only holds a lock
            ' on this control.
            SyncLock Me
                Return lblFName1.Text
            End SyncLock
        End Get
    End Property

    Private Delegate Sub FileNameDelegate(ByVal theName As String, ByVal firstFile As Boolean)

    Public Sub SetFileName(ByVal theName As String, ByVal firstFile As Boolean)
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            Static theDelegate As New FileNameDelegate(AddressOf SetFileName)
            Dim theArgs(1) As Object
            theArgs(0) = theName
            theArgs(1) = firstFile
            Me.BeginInvoke(theDelegate, theArgs)
        Else

            If (MyFinishedFlag) Then
                Exit Sub
            End If

            If firstFile Then
                ' The label shows the result of ACEnvironment.ShorterPathName, not the raw name.
                ' FileName1 and FileName2 return that shortened text.
                lblFName1.Text = ACEnvironment.ShorterPathName(theName)
            Else
                lblFName2.Text = ACEnvironment.ShorterPathName(theName)
            End If
        End If
    End Sub

    Public ReadOnly Property FileName2() As String
        Get
            SyncLock Me
                Return lblFName2.Text
            End SyncLock
        End Get
    End Property

    Private Delegate Function FinishedDelegate() As Boolean

    Public Function Finished() As Boolean
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            Static theDelegate As New FinishedDelegate(AddressOf Finished)
            ' Uses Invoke rather than BeginInvoke, so the flag is set on the UI thread before the
            ' worker continues. Updates posted after this point are dropped by the flag checks.
            ' The method always returns True.
            Return CBool(Me.Invoke(theDelegate))
        Else
            MyFinishedFlag = True
            Return MyFinishedFlag
        End If
    End Function

    Private Delegate Sub ResetDelegate()

    Public Sub Reset()
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            Static theDelegate As New ResetDelegate(AddressOf Reset)
            ' Posted without arguments, so a Reset called off the UI thread takes effect only
            ' after this call has returned.
            Me.BeginInvoke(theDelegate)
        Else
            ReadProgress1.Value = 0
            ReadProgress2.Value = 0
            GenerateProgress.Value = 0
            BuildProgress.Value = 0
            lblEntityName.Text = String.Empty
            lblFName1.Text = String.Empty
            lblFName2.Text = String.Empty
            ' The only place the flag is cleared, which lets the display accept updates again for
            ' a new run.
            MyFinishedFlag = False

            'Reset
            For i As Integer = 0 To ProgressType.TypeCount - 1
                ' Clears the buffers so that increments left over from the earlier run do not
                ' carry into the next one.
                MyProgressBuffers(i) = 0
            Next
        End If
    End Sub

    Public ReadOnly Property EntityName() As String
        Get
            SyncLock Me
                Return lblEntityName.Text
            End SyncLock
        End Get
    End Property

    Private Delegate Sub StringDelegate(ByVal Str As String)

    Public Sub SetEntityName(ByVal theName As String)
        'Protect for inter-thread access
        If Me.InvokeRequired Then
            Static theDelegate As New StringDelegate(AddressOf SetEntityName)
            Dim theArgs(0) As Object
            theArgs(0) = theName
            Me.BeginInvoke(theDelegate, theArgs)
        Else
            ' Unlike the other setters, this one does not check the finished flag, so the entity
            ' name can still change after Finished.
            lblEntityName.Text = ACEnvironment.ShorterPathName(theName)
        End If
    End Sub

#End Region

End Class
End Namespace
