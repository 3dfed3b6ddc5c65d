' Lets the user tick entity types held in a Gantt container and writes every node of the entities
' of those types to a tab-separated text file. The constructor fills the list view with the sorted
' type names. A save click asks for a file, records the checked names and sizes the progress bar
' on the UI thread, and then queues the writer on the thread pool. The writer reads only that
' recorded state and passes progress and completion back through BeginInvoke. The running worker
' thread is kept under a lock so that closing the form can abort it.
Option Explicit On
Imports ZalvaNexAP.Applications.Gantt
Imports ZalvaNexAP.Applications.Common
Imports System.ComponentModel
Imports System.Text
Imports System.Threading
Public Class APWriteGanttDetails

    'Constants to for the text file header
    Private Const ENTITY As String = "Entity"
    Private Const EVENTSTART As String = "Event Start"
    Private Const STARTSECONDS As String = "Start Seconds"
    Private Const EVENTEND As String = "Event End"
    Private Const ENDSECONDS As String = "End Seconds"
    Private Const TIME As String = "Time (hrs)"
    Private Const STATE As String = "State"
    Private Const MESSAGE As String = "User Message"

    ''' <summary>
    ''' The container supplies EntityTypes (a type name mapped to an ArrayList of entities),
    ''' GetNodeList for each entity, the source FileName and the EncodingFormat used for output.
    ''' </summary>
    Private m_GC As APGanttContainer = Nothing
    ''' <summary>
    ''' Set only at the end of the constructor, so the check and selection events raised while the
    ''' list is being filled are ignored.
    ''' </summary>
    Private m_Initialized As Boolean = False

    'Variables for the Progress Bar
    Private m_MaxVal As Long = 0
    ''' <summary>
    ''' After InitializeProgressBar, m_MaxVal holds the scaled entity count (at most 50), m_ModVal
    ''' holds the power of ten it was divided by, and m_Progress holds the last step shown.
    ''' </summary>
    Private m_ModVal As Integer = 1
    Private m_Progress As Integer = 0
    ''' <summary>
    ''' Filled on the UI thread before the worker is queued, so the worker iterates these names
    ''' instead of reading the list view's checked items.
    ''' </summary>
    Private m_SeletedEntityTypes As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Holds the worker thread only while a save runs, and is read and written only inside SyncLock
    ''' Mutex.
    ''' </summary>
    Private m_Thread As Thread = Nothing
    Private Mutex As Object = New Object()



    Public Sub New(ByVal theGC As APGanttContainer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        'Set the container
        m_GC = theGC
        PopulateListView()
        Me.Initialized = True
    End Sub

#Region "Properties"
    'If we exit the form very quickly then bad things will happen if we do not
    'abort thread before exiting Form_Closing
    Private Sub APWriteGanttDetails_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The lock keeps the abort from racing the worker setting or clearing m_Thread; any
        ' exception from Abort is discarded.
        SyncLock Mutex
            If Not IsNothing(m_Thread) Then
                Try
                    m_Thread.Abort()
                Catch ex As Exception
                End Try
            End If
        End SyncLock
    End Sub

    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property

#End Region

#Region "ListView Methods"
    Private Sub PopulateListView()

        'Sort the Entity Types
        Dim lstTypes As New List(Of String)
        Dim theEntityType As String
        For Each theEntityType In m_GC.EntityTypes.Keys
            lstTypes.Add(theEntityType)
        Next
        ' Sorted so that the list view shows the type names alphabetically.
        lstTypes.Sort()

        'Add the Entity Types to the list view
        Dim anItem As ListViewItem
        Dim theEntityName As String

        Me.lstEntities.BeginUpdate()
        For Each theEntityName In lstTypes
            anItem = New ListViewItem(theEntityName)
            Me.lstEntities.Items.Add(anItem)
        Next
        ResizeEntityColumn()
        Me.lstEntities.EndUpdate()
    End Sub

    Private Sub lstEntities_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstEntities.ItemChecked
        If Not Initialized Then Exit Sub
        Me.lblSaved.Visible = False
        'Enable the save button if there is one item checked
        Me.cmdSave.Enabled = (Me.lstEntities.CheckedItems.Count > 0)
    End Sub

    Private Sub lstEntities_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEntities.Resize
        Me.lstEntities.BeginUpdate()
        ResizeEntityColumn()
        Me.lstEntities.EndUpdate()
    End Sub

    Private Sub lstEntities_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstEntities.SelectedIndexChanged
        If Not Initialized Then Exit Sub
        Me.lblSaved.Visible = False
        ' Changing Checked and Selected below raises more events, and this static flag stops them
        ' from re-entering. The net effect is that clicking a row toggles its tick and then clears
        ' the selection.
        Static bEntered As Boolean = False
        If bEntered Then Exit Sub
        bEntered = True
        'Pick an item to toggle the check mark
        Dim LoopItem As ListViewItem = Nothing
        If (Me.lstEntities.SelectedItems.Count > 0) Then
            LoopItem = Me.lstEntities.SelectedItems(0)
        End If
        If Not IsNothing(LoopItem) Then
            LoopItem.Checked = Not (LoopItem.Checked)
            LoopItem.Selected = False
        End If
        bEntered = False
    End Sub

    Private Sub ResizeEntityColumn()
        Dim LoopCol As ColumnHeader
        For Each LoopCol In Me.lstEntities.Columns
            ' Each column is made nearly as wide as the list view, and this runs again on every
            ' resize.
            LoopCol.Width = Me.lstEntities.Width - 10 'Some padding for the buttons
        Next
    End Sub

#End Region

#Region "Progress Bar Methods"
    'Delegate for updating the Progress Bar
    Private Delegate Sub NoParmsDelegate()

    Private Sub IncrementProgress()
        If (Me.InvokeRequired) Then
            ' The delegate is created once and reused; BeginInvoke queues the increment on the UI
            ' thread without blocking the worker.
            Static method As New NoParmsDelegate(AddressOf IncrementProgress)
            Me.BeginInvoke(method)
        Else
            ProgressBar1.Increment(1)
            System.Windows.Forms.Application.DoEvents()
        End If


    End Sub

#End Region

#Region "Saving Details"
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Me.aSFD.FilterIndex = 1
        Me.aSFD.InitialDirectory = IO.Path.GetDirectoryName(m_GC.FileName)
        Me.aSFD.FileName = "selected.txt"
        If (Me.aSFD.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            ' Both buttons stay disabled until ShowFinished re-enables them on the UI thread.
            Me.cmdSave.Enabled = False
            Me.cmdClose.Enabled = False
            Me.InitializeProgressBar()
            ThreadPool.QueueUserWorkItem(AddressOf SaveDetailsToTextFile, aSFD.FileName)
        End If
    End Sub

    Private Sub InitializeProgressBar()
        m_SeletedEntityTypes.Clear()
        m_MaxVal = 0
        m_ModVal = 1
        m_Progress = 0
        Dim theItem As ListViewItem
        Dim theEntities As ArrayList
        For Each theItem In Me.lstEntities.CheckedItems
            theEntities = m_GC.EntityTypes(theItem.Text)
            m_SeletedEntityTypes.Add(theItem.Text)
            m_MaxVal += theEntities.Count
        Next
        ' Scales the total down by powers of ten until it is 50 or less. For example, 1234
        ' entities become 123 with a divisor of 10, then 12 with a divisor of 100.
        Do While (m_MaxVal > 50)
            m_MaxVal = m_MaxVal \ CLng(10)
            m_ModVal = m_ModVal * 10
        Loop
        Me.ProgressBar1.Value = 0
        ' The worker increments only for step values 1 to m_MaxVal-1, so for the 12 in that
        ' example, steps 1 through 11 fill a bar whose maximum is 11.
        Me.ProgressBar1.Maximum = CInt(m_MaxVal - 1)
        Me.ProgressBar1.Visible = True
    End Sub

    'Save the Details To the Text File
    Private Sub SaveDetailsToTextFile(ByVal theFileName As String)
        'Store the Thread So it can be aborted
        SyncLock Mutex
            m_Thread = System.Threading.Thread.CurrentThread()
        End SyncLock

        Dim OK As Boolean = True

        'Add the Encoding Format

        'Create the Text file
        Dim F As IO.StreamWriter = Nothing
        Dim mEncoding = m_GC.EncodingFormat
        Try
            ' With no encoding configured, the StreamWriter default is used; otherwise the
            ' container's encoding is applied.
            If (mEncoding Is Nothing) Then
                F = New IO.StreamWriter(theFileName, False)
            Else
                F = New IO.StreamWriter(theFileName, False, mEncoding)
            End If
        Catch ex As Exception
            ' If the file cannot be opened, the user is told, the buttons are restored and
            ' m_Thread is cleared before leaving.
            MsgBox(APMessages.CantOpenFile(theFileName) & vbCrLf & ex.Message, MsgBoxStyle.Critical, "SimGanttViewer")
            ShowFinished(False)
            SyncLock Mutex
                m_Thread = Nothing
            End SyncLock
            Exit Sub
        End Try

        Try
            'Add in the File Headers
            Dim Amount As Long = 0
            Dim NewVal As Integer = 0
            F.WriteLine(FileHeader())

            'Walk through the Entities
            Dim theName As String
            Dim theNodes As ArrayList
            Dim theEntity As APEntity
            Dim theNodeList As APGanttNodeList
            Dim theNode As APGanttNode
            For Each theName In m_SeletedEntityTypes
                theNodes = m_GC.EntityTypes(theName)
                For Each theEntity In theNodes
                    Amount += 1
                    ' With a divisor of 100, entities 100 to 199 map to step 1, entities 200 to
                    ' 299 map to step 2, and so on.
                    NewVal = CInt(Amount \ m_ModVal)
                    ' Moves the bar only when a new step is reached and stays below m_MaxVal, so
                    ' the number of increments never exceeds the bar's maximum.
                    If NewVal > m_Progress AndAlso NewVal < m_MaxVal Then
                        m_Progress = NewVal
                        'Update the Progress Bar
                        IncrementProgress()
                        System.Windows.Forms.Application.DoEvents()
                        Thread.Sleep(0)
                    End If
                    ' Each node of the entity becomes one output line, in the order GetNodeList
                    ' returns them.
                    theNodeList = m_GC.GetNodeList(theEntity)
                    For Each theNode In theNodeList
                        F.WriteLine(ReportDetails(theNode))
                    Next
                Next
            Next
            System.Windows.Forms.Application.DoEvents()
            ' Keeps the progress bar on screen for one second before ShowFinished hides it.
            Thread.Sleep(1000)
        Catch ex As Exception
            ' An abort from FormClosing arrives here; it is not reported, but the save is still
            ' marked as failed.
            If Not TypeOf ex Is Threading.ThreadAbortException Then
                MsgBox(APMessages.ErrorDuringWrite(theFileName) & vbCrLf & ex.Message, MsgBoxStyle.Critical, "SimGanttViewer")
            End If
            OK = False
        Finally
            Try
                ' Runs after success, error or abort, so the file is always flushed and closed. A
                ' close error is shown only when no earlier error was reported.
                F.Flush()
                F.Close()
            Catch ex As Exception
                If OK Then
                    MsgBox(APMessages.ErrorDuringWrite(theFileName) & vbCrLf & ex.Message, MsgBoxStyle.Critical, "SimGanttViewer")
                End If
                OK = False
            End Try
        End Try

        ' Clearing m_Thread afterwards under the lock means a later FormClosing finds no thread to
        ' abort.
        ShowFinished(OK)
        SyncLock Mutex
            m_Thread = Nothing
        End SyncLock
    End Sub

    'Delegate to Show Completion formats
    Private Delegate Sub BoolParmDelegate(ByVal f As Boolean)

    'Show that the Information is Saved
    Private Sub ShowFinished(ByVal Successful As Boolean)
        If (Me.InvokeRequired) Then
            Static method As New BoolParmDelegate(AddressOf ShowFinished)
            ' The flag is boxed into an object array so BeginInvoke can replay this call on the UI
            ' thread.
            Me.BeginInvoke(method, New Object() {Successful})
        Else
            Me.ProgressBar1.Visible = False
            If (Successful) Then
                Me.lblSaved.Visible = True
            End If
            ' Save is re-enabled from the current ticks, because the user may have changed them
            ' during the write.
            Me.cmdSave.Enabled = (Me.lstEntities.CheckedItems.Count > 0)
            Me.cmdClose.Enabled = True
        End If

    End Sub

    Private Function FileHeader() As String
        Dim buf As New StringBuilder()
        With buf
            .Append(ENTITY)
            .Append(vbTab)
            ' Both the header and ReportDetails switch on the same radio button, so the column
            ' titles match the values written in each row.
            .Append(IIf(rdoDateTime.Checked, EVENTSTART, STARTSECONDS))
            .Append(vbTab)
            .Append(IIf(rdoDateTime.Checked, EVENTEND, ENDSECONDS))
            .Append(vbTab)
            .Append(TIME)
            .Append(vbTab)
            .Append(STATE)
            .Append(vbTab)
            .Append(MESSAGE)
        End With
        Return buf.ToString()
    End Function

    Private Function ReportDetails(ByVal theNode As APGanttNode) As String
        Dim buf As New StringBuilder()
        With buf
            .Append(theNode.Name)
            .Append(vbTab)
            If rdoDateTime.Checked Then
                ' In date mode, the offset in seconds is added to the node's SimStart and
                ' formatted with APDateFormat; otherwise the raw seconds are written.
                .Append(theNode.SimStart.AddSeconds(theNode.StartSeconds).ToString(APConstants.APDateFormat))
            Else
                .Append(theNode.StartSeconds)
            End If
            .Append(vbTab)
            If (rdoDateTime.Checked) Then
                .Append(theNode.SimStart.AddSeconds(theNode.EndSeconds).ToString(APConstants.APDateFormat))
            Else
                .Append(theNode.EndSeconds)
            End If
            .Append(vbTab)
            ' Always written with three decimals, so 1.5 becomes "1.500".
            .Append(theNode.Time.ToString("0.000"))
            .Append(vbTab)
            .Append(theNode.myState)
            .Append(vbTab)
            .Append(theNode.UserMsg)
        End With
        Return buf.ToString()
    End Function

#End Region

End Class
