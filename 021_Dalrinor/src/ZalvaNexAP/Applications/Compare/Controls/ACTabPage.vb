' Hosts one comparison inside a tab, either a file compare or a directory compare, chosen once in
' the constructor. A file tab starts with a progress display filling it. A worker thread later
' builds an ACTable from the two ACFileInfo entries stored through FileInfo, and
' ACFileCompare.RaiseCreateACFileDisplayEvent hands that table on for display. A directory tab
' holds an ACDirCompare from the start. Most properties pass through to the file compare when it
' exists, otherwise to the directory compare. Code that swaps the visible child locks on the tab
' itself, as does the worker when it clears its shared state.
Imports ZalvaNexAP.Applications.Common
Imports System.Threading

Namespace ZalvaNexAP.Applications.Compare.Controls
    Public Class ACTabPage
        Inherits System.Windows.Forms.TabPage

        Private MyThread As Thread = Nothing
        Private MyAlias As String = String.Empty
        ''' <summary>
        ''' Holds the left and right files, in that order. It is filled through FileInfo and cleared
        ''' once the table is built.
        ''' </summary>
        Private MyFileInfos() As ACFileInfo = New ACFileInfo() {Nothing, Nothing}
        Private MyFileCompare As ACFileCompare = Nothing
        Private MyProgressDisplay As ACProgressDisplay = Nothing
        Private MyDirCompare As ACDirCompare = Nothing
        ''' <summary>
        ''' Set only through RaiseACTabStatusChangedEvent and read back through Updating.
        ''' </summary>
        Private MyUpdatingFlag As Boolean = False
        Private MyOwner As Form = Nothing
        Private MyType As TabType

        Public Delegate Sub ACTabStatusChangedDelegate()
        Public Event ACTabStatusChanged As ACTabStatusChangedDelegate
        Public Enum TabType
            FileCompare
            DirCompare
            ''' <summary>
            ''' Alias of DirCompare with the same underlying value, so either name passes the checks
            ''' against TabType.DirCompare.
            ''' </summary>
            DirectoryCompare = DirCompare
        End Enum

        Public Sub New(ByVal theTabName As String, ByVal theType As TabType, ByVal theOwner As Form, ByVal theCS As ACColorScheme)
            MyBase.new(theTabName)
            MyOwner = theOwner
            MyType = theType
            ' Only file-compare tabs get a progress display. ProgressDisplay returns Nothing on
            ' directory tabs, so ShowProgressDisplayControl and the worker method apply only to
            ' file tabs.
            If theType = TabType.FileCompare Then
                MyProgressDisplay = New ACProgressDisplay
                MyProgressDisplay.Location = New System.Drawing.Point(0, 0)
                MyProgressDisplay.Dock = DockStyle.Fill
                Me.Controls.Add(MyProgressDisplay)
            Else
                MyDirCompare = New ACDirCompare(Me, theCS)
                MyDirCompare.Owner = theOwner
                MyDirCompare.Font = APConstants.DEFAULT_FONT
                MyDirCompare.Dock = DockStyle.Fill
                MyDirCompare.TabStop = False
                Me.Controls.Add(MyDirCompare)
            End If
        End Sub

        Public ReadOnly Property Type() As TabType
            Get
                Return MyType
            End Get
        End Property

        ''' <summary>
        ''' False until a file compare has been attached through FileCompare. The same holds for
        ''' NormalizedCompare and CombinedActive.
        ''' </summary>
        Public ReadOnly Property OKToToggleNormalized() As Boolean
            Get
                Return (Not IsNothing(MyFileCompare) AndAlso MyFileCompare.OKToToggleNormalized)
            End Get
        End Property

        Public ReadOnly Property NormalizedCompare() As Boolean
            Get
                Return (Not IsNothing(MyFileCompare) AndAlso MyFileCompare.NormalizedCompare)
            End Get
        End Property

        Public ReadOnly Property OKToToggleDisplay() As Boolean
            Get
                Return (Not IsNothing(MyFileCompare))
            End Get
        End Property

        Public ReadOnly Property CombinedActive() As Boolean
            Get
                Return (Not IsNothing(MyFileCompare) AndAlso MyFileCompare.CombinedActive)
            End Get
        End Property

        Public ReadOnly Property Owner() As Form
            Get
                Return MyOwner
            End Get
        End Property

        Public ReadOnly Property Updating() As Boolean
            Get
                Return MyUpdatingFlag
            End Get
        End Property

        ''' <summary>
        ''' Stores the flag before raising the event, so handlers that read Updating see the new
        ''' value.
        ''' </summary>
        Public Sub RaiseACTabStatusChangedEvent(ByVal theUpdatingFlag As Boolean)
            MyUpdatingFlag = theUpdatingFlag
            RaiseEvent ACTabStatusChanged()
        End Sub

        Public Property Thread() As Thread
            Get
                Return MyThread
            End Get
            Set(ByVal Value As Thread)
                MyThread = Value
            End Set
        End Property

        ''' <summary>
        ''' The file compare takes precedence. A file tab with no file compare yet, and no directory
        ''' compare, reports False.
        ''' </summary>
        Public ReadOnly Property OKToCompare() As Boolean
            Get
                If Not IsNothing(MyFileCompare) Then
                    Return MyFileCompare.OKToCompare
                ElseIf Not IsNothing(MyDirCompare) Then
                    Return MyDirCompare.OKToCompare
                Else
                    Return False
                End If
            End Get
        End Property

        Public Property [Alias]() As String
            Get
                Return MyAlias
            End Get
            Set(ByVal Value As String)
                MyAlias = Value
            End Set
        End Property

        Public ReadOnly Property ProgressDisplay() As ACProgressDisplay
            Get
                Return MyProgressDisplay
            End Get
        End Property

        Public Property FileCompare() As ACFileCompare
            Get
                Return MyFileCompare
            End Get
            Set(ByVal Value As ACFileCompare)
                ' Every assignment also adds the control to the tab, so a second assignment leaves
                ' the earlier control in Controls.
                MyFileCompare = Value
                Me.Controls.Add(Value)
            End Set
        End Property

        Public ReadOnly Property DirCompare() As ACDirCompare
            Get
                Return MyDirCompare
            End Get
        End Property

        Public Property StatusMessage() As String
            Get
                If Not IsNothing(MyFileCompare) Then
                    Return MyFileCompare.StatusMessage
                ElseIf Not IsNothing(MyDirCompare) Then
                    Return MyDirCompare.StatusMessage
                Else
                    Return String.Empty
                End If
            End Get
            Set(ByVal Value As String)
                ' With neither child present the value is silently dropped.
                If Not IsNothing(MyFileCompare) Then
                    MyFileCompare.StatusMessage = Value
                ElseIf Not IsNothing(MyDirCompare) Then
                    MyDirCompare.StatusMessage = Value
                End If
            End Set
        End Property

        Public Property ColorScheme() As ACColorScheme
            Get
                ' A directory tab always has MyDirCompare from the constructor, so it is read
                ' without a null check.
                If Type = TabType.DirCompare Then
                    Return MyDirCompare.ColorScheme
                ElseIf Not IsNothing(MyFileCompare) Then
                    Return MyFileCompare.ColorScheme
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As ACColorScheme)
                If Type = TabType.DirCompare Then
                    MyDirCompare.ColorScheme = Value
                ElseIf Not IsNothing(MyFileCompare) Then
                    MyFileCompare.ColorScheme = Value
                End If
            End Set
        End Property

        Public Sub Browse(ByVal Which As Side)
            If Not IsNothing(MyFileCompare) Then
                MyFileCompare.Browse(Which)
            ElseIf Not IsNothing(MyDirCompare) Then
                MyDirCompare.Browse(Which)
            End If
        End Sub

        ''' <summary>
        ''' Which is used directly as the index into a two-element array, so it must convert to 0 or
        ''' 1. Both sides must be supplied before GenerateACTableForTabPage_Thread runs.
        ''' </summary>
        Public Sub FileInfo(ByRef theFileInfo As ACFileInfo, ByVal Which As Side)
            MyFileInfos(Which) = theFileInfo
        End Sub

        ''' <summary>
        ''' Runs on the worker thread. If either file entry is still Nothing, the resulting
        ''' exception ends up in the message box below.
        ''' </summary>
        Public Sub GenerateACTableForTabPage_Thread()
            Try
                Dim TheType As String = MyFileInfos(0).FileType
                ' The file type comes from the left file unless it is empty or marked
                ' non-standard. In that case the right file's type is used even if it is also
                ' empty.
                If TheType = String.Empty OrElse TheType = "NOT_A_STANDARD_AP_FILETYPE" Then
                    TheType = MyFileInfos(1).FileType
                End If
                Dim Table As ACTable = Nothing
                Dim LFileName As String = String.Empty
                Dim RFileName As String = String.Empty
                ' A side whose file does not exist is passed to ACTable as an empty name instead
                ' of its path.
                If MyFileInfos(0).FileExists Then
                    LFileName = MyFileInfos(0).FullFileName
                End If
                If MyFileInfos(1).FileExists Then
                    RFileName = MyFileInfos(1).FullFileName
                End If
                Table = New ACTable(LFileName, RFileName, TheType, ACEnvironment.GlobalOptions.NewFileViewNormalized, ProgressDisplay, True)
                ' Clears Thread and the file entries under the same lock used by the show methods.
                ' A later comparison then starts from empty state and sees no running thread.
                SyncLock Me
                    Thread = Nothing
                    MyFileInfos(0) = Nothing
                    MyFileInfos(1) = Nothing
                End SyncLock
                MyProgressDisplay.Finished()
                ACFileCompare.RaiseCreateACFileDisplayEvent(Table, Me)
            Catch theException As System.Exception
                ' An aborted thread ends quietly. Any other failure is reported to the user and
                ' the tab's state is left as it was.
                If TypeOf theException Is ThreadAbortException Then
                    'Do nothing!
                Else
                    MsgBox("An error occurred attempting to create the file compare." & vbCrLf & theException.Message, _
                           MsgBoxStyle.Critical, "Northwind SimCompare")
                End If
            End Try
        End Sub

        Private Delegate Sub ShowControlDelegate()

        ''' <summary>
        ''' Requires both the progress display and the file compare to exist, so it suits only file
        ''' tabs with a FileCompare already assigned.
        ''' </summary>
        Public Sub ShowProgressDisplayControl()
            SyncLock (Me)
                ProgressDisplay.Reset()
                FileCompare.Visible = False
                ProgressDisplay.Visible = True
                Me.Text = "In Progress"
            End SyncLock
        End Sub

        Public Sub ShowFileCompareControl()
            SyncLock (Me)
                ProgressDisplay.Visible = False
                FileCompare.Visible = True
            End SyncLock
        End Sub

    End Class
End Namespace
