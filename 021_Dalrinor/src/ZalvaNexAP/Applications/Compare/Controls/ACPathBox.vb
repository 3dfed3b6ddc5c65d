' A path entry control with three parts: a text box, a history drop-down button and a browse
' button. It also has an autocomplete popup that lists matching directories, and files too for
' file-type boxes. The dialogs, arrow bitmap, list box and popup are Shared, so all instances use
' one popup, whose Parent is switched to the text box of the instance that last showed it. Typing
' calls GeneratePopup, which fills the shared list and shows or hides the popup; Tab or Enter
' accepts the highlighted item and the arrow keys move the highlight. HistoryType must be
' something other than Undefined before the history and browse buttons do anything.
Imports System.ComponentModel
Imports System.IO

Namespace ZalvaNexAP.Applications.Compare.Controls
Public Class ACPathBox
    Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' When True the text box is read-only, and the history button, browse and LogHistory all
    ''' return without acting.
    ''' </summary>
    Private MyPreviewOnlyFlag As Boolean = False

    Private Shared MyFolderBrowser As New FolderBrowserDialog
    Private Shared MyOpenFile As New OpenFileDialog
    ''' <summary>
    ''' Drawn once, sized from the first instance's history button, and reused as the button image
    ''' of every later instance.
    ''' </summary>
    Private Shared MyDownArrow As Bitmap = Nothing
    ''' <summary>
    ''' Chooses which history list is read and logged, and whether browsing opens the file dialog
    ''' (LeftFile/RightFile) or the folder browser (any other defined type).
    ''' </summary>
    Private MyHistoryType As ACEnvironment.HistoryList = ACEnvironment.HistoryList.Undefined
    Private Shared MyPopup As ACPopupControl = Nothing
    ''' <summary>
    ''' Shared WithEvents, so the Shared handlers below serve the list for every instance.
    ''' </summary>
    Friend Shared WithEvents MyList As New ListBox

#Region "New and Init"

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Must follow InitializeComponent because it reads cmdHistoryList's size and txtData,
        ' which the designer creates.
        InitializeSharedComponents()

        'Add any initialization after the InitializeComponent() call
        cmdHistoryList.BackgroundImage = MyDownArrow
    End Sub

    Private Sub InitializeSharedComponents()
        ' MyPopup is Nothing only for the first instance, so the shared objects are set up once
        ' and later instances skip this block.
        If IsNothing(MyPopup) Then
            MyOpenFile.CheckFileExists = True
            MyOpenFile.CheckPathExists = True
            MyOpenFile.Multiselect = False
            MyOpenFile.Title = "Open File"
            MyOpenFile.ShowHelp = False

            MyDownArrow = New Bitmap(cmdHistoryList.Width, cmdHistoryList.Height)
            ACEnvironment.DrawArrow(MyDownArrow, New Point(5, 9), Me.BackColor, Me.ForeColor, True, False)
            MyList.HorizontalScrollbar = True

            ' The popup starts attached to the first instance's text box; ShowPopup re-parents it
            ' to whichever box shows it.
            MyPopup = New ACPopupControl(MyList, txtData)
        End If

        HidePopup()
    End Sub

#End Region

#Region "Events and Operation"

    Public Delegate Sub TextChangedDelegate(ByVal sender As Object, ByVal e As EventArgs)
    Public Delegate Sub RequestCompareDelegate()

    Public Shadows Event TextChanged As TextChangedDelegate
    Public Event RequestCompare As RequestCompareDelegate

    Public Shared ReadOnly Property PopUpShowing() As Boolean
        Get
            ' Reads the shared popup, so it is True when any instance is showing it.
            Return MyPopup.Showing
        End Get
    End Property
    Public Shared Sub HidePopup()
        If Not IsNothing(MyPopup) Then MyPopup.Hide()
    End Sub
    ''' <summary>
    ''' Re-parenting to this text box makes MyList_Click and txtData_GotFocus treat this instance as
    ''' the popup's owner.
    ''' </summary>
    Public Sub ShowPopup()
        MyList.Width = Me.Width
        MyList.Height = 95

        MyPopup.Parent = txtData
        MyPopup.Show()
    End Sub

    Public Property HistoryType() As ACEnvironment.HistoryList
        Get
            Return MyHistoryType
        End Get
        Set(ByVal value As ACEnvironment.HistoryList)
            MyHistoryType = value
        End Set
    End Property
    ''' <summary>
    ''' Setting Text fires txtData_TextChanged, which may open the popup for the new value.
    ''' </summary>
    Public Overrides Property Text() As String
        Get
            Return txtData.Text
        End Get
        Set(ByVal Value As String)
            txtData.Text = Value
        End Set
    End Property
    Public Property PreviewOnly() As Boolean
        Get
            Return MyPreviewOnlyFlag
        End Get
        Set(ByVal Value As Boolean)
            MyPreviewOnlyFlag = Value
            txtData.ReadOnly = Value
        End Set
    End Property

    ''' <summary>
    ''' Fills the nine designer menu items from the history list: with three entries, items 1 to 3
    ''' read "&amp;1 path", "&amp;2 path", "&amp;3 path" and the other six are hidden. Entries past
    ''' the ninth are not shown. The menu opens just below the text box.
    ''' </summary>
    Private Sub cmdHistoryList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdHistoryList.Click
        If MyPreviewOnlyFlag Then Return
        If MyHistoryType = ACEnvironment.HistoryList.Undefined Then Return

        HidePopup()
        Dim ReturnedArrayList As ArrayList
        ReturnedArrayList = ACEnvironment.GetHistory(MyHistoryType)
        If ReturnedArrayList.Count = 0 Then Return

        Dim iROHistory As Integer
        Dim mnuNextHstMenuItem As MenuItem

        For iROHistory = 0 To 8
            ' MenuHistory must hold at least nine items.
            mnuNextHstMenuItem = MenuHistory.MenuItems(iROHistory)
            If iROHistory < ReturnedArrayList.Count Then
                mnuNextHstMenuItem.Visible = True
                ' The prefix is always three characters ("&", one digit, a space), which
                ' mnuHist_Click strips off.
                mnuNextHstMenuItem.Text = "&" & (iROHistory + 1).ToString & " " & ReturnedArrayList(iROHistory)
            Else
                mnuNextHstMenuItem.Visible = False
            End If
        Next
        Dim MyPoint As New Point(0, txtData.Height)
        MenuHistory.Show(txtData, MyPoint)
    End Sub
    ''' <summary>
    ''' The click handler ignores its sender and arguments, so passing Nothing is enough.
    ''' </summary>
    Public Sub Browse()
        'This method is designed to allow programmatic browse button clicks.  
        cmdBrowse_Click(Nothing, Nothing)
    End Sub

    Private Sub cmdBrowse_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdBrowse.Click
        If PreviewOnly Then Return
        If MyHistoryType = ACEnvironment.HistoryList.Undefined Then Return

        HidePopup()
        ' The dialog's start location is the current text if it exists, else the last-used path
        ' for this type; otherwise it keeps whatever the shared dialog last held, possibly from
        ' another instance.
        If (MyHistoryType = ACEnvironment.HistoryList.LeftFile) OrElse _
            (MyHistoryType = ACEnvironment.HistoryList.RightFile) Then

            If txtData.Text <> String.Empty AndAlso File.Exists(txtData.Text) Then
                MyOpenFile.FileName = txtData.Text
            Else
                Dim sLastUsed As String = ACEnvironment.GetLastUsed(MyHistoryType)
                If sLastUsed <> String.Empty AndAlso File.Exists(sLastUsed) Then
                    MyOpenFile.FileName = sLastUsed
                End If
            End If
            ' Only OK changes the text, and that change fires TextChanged and the popup logic.
            If MyOpenFile.ShowDialog() = DialogResult.OK Then
                txtData.Text = MyOpenFile.FileName
            End If
        Else
            If txtData.Text <> String.Empty AndAlso Directory.Exists(txtData.Text) Then
                MyFolderBrowser.SelectedPath = txtData.Text
            Else
                Dim sLastUsed As String = ACEnvironment.GetLastUsed(MyHistoryType)
                If sLastUsed <> String.Empty AndAlso Directory.Exists(sLastUsed) Then
                    MyFolderBrowser.SelectedPath = sLastUsed
                End If
            End If
            If MyFolderBrowser.ShowDialog() = DialogResult.OK Then
                txtData.Text = MyFolderBrowser.SelectedPath
            End If
        End If
    End Sub
    Private Sub txtData_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtData.TextChanged
        'This routine is called multiple times because once the user performs a selection, 
        '  it updates the text to the selected item, then retriggers this event.

        If Not Me.Visible Then Return
        ' The caret is saved before the popup work and restored after it, with focus returned to
        ' the box, so typing carries on where it was. A caret at 0, as after the whole text is
        ' replaced, moves to the end instead.
        Dim iCursorPosition As Integer = txtData.SelectionStart
        RaiseEvent TextChanged(Me, e)

        If (MyHistoryType = ACEnvironment.HistoryList.LeftFile) OrElse _
                (MyHistoryType = ACEnvironment.HistoryList.RightFile) Then
            GeneratePopup(True)
        ElseIf (MyHistoryType = ACEnvironment.HistoryList.LeftDir) OrElse _
                (MyHistoryType = ACEnvironment.HistoryList.RightDir) Then
            GeneratePopup(False)
        End If

        If iCursorPosition > 0 Then
            txtData.SelectionStart = iCursorPosition
        Else
            txtData.Select(txtData.Text.Length + 1, 1)
        End If
        txtData.Focus()
    End Sub

    ''' <summary>
    ''' Three cases. First, an existing directory ending in a separator, such as "C:\Windows\",
    ''' lists all its subdirectories, plus files when WithFiles. Second, an existing directory
    ''' without the separator hides the popup. Third, a partial path such as "C:\Pro" lists entries
    ''' of "C:\" whose names start with "pro" in any case, such as "C:\Program Files".
    ''' </summary>
    Private Sub GeneratePopup(Optional ByVal WithFiles As Boolean = False)
        MyList.Width = Me.Width - 4
        Dim sPath As String = txtData.Text
        Dim sCandidate As String
        Dim alData As ArrayList = Nothing

        If Directory.Exists(sPath) Then
            'The text is a directory.
            'Enumerate subdirectories ending with this path, and put them in the list.
            If sPath.EndsWith(Path.DirectorySeparatorChar) Then
                Dim Dirs() As String = Nothing
                Try
                    Dirs = Directory.GetDirectories(sPath)
                Catch ex As UnauthorizedAccessException
                    HidePopup()
                    Return
                End Try
                ' With both directories and files, they are merged with directories first. With
                ' only files, the Files array replaces Dirs so the branch below binds it. With
                ' only directories, Dirs is used as is.
                If WithFiles Then
                    Dim Files() As String = Directory.GetFiles(sPath)
                    If (Files.Length > 0) AndAlso (Dirs.Length > 0) Then
                        'Both directories and files.
                        alData = New ArrayList
                        For Each sCandidate In Dirs
                            alData.Add(sCandidate)
                        Next
                        For Each sCandidate In Files
                            alData.Add(sCandidate)
                        Next
                    ElseIf Files.Length > 0 Then
                        'Only files; no dirs.
                        Dirs = Files
                    End If
                End If
                If Not IsNothing(alData) Then
                    MyList.BeginUpdate()
                    ' Assigning DataSource replaces the list's whole contents.
                    MyList.DataSource = alData
                    MyList.EndUpdate()
                    ShowPopup()
                ElseIf Dirs.Length > 0 Then
                    MyList.BeginUpdate()
                    MyList.DataSource = Dirs
                    MyList.EndUpdate()
                    ShowPopup()
                Else
                    HidePopup()
                End If
            Else
                HidePopup()
            End If
        ElseIf sPath = String.Empty Then
            'Nothing in the box... False alarm.
            HidePopup()
        ElseIf WithFiles AndAlso File.Exists(sPath) Then
            'It's a valid file and I'm not selecting partial file names.
            HidePopup()
        Else
            'This is a text string that does not represent a directory or (acceptable) file.
            'Enumerate subdirectories beginning with this folder containing the directory name.
            Dim sDir As String
            Try
                ' GetDirectoryName throws on malformed paths; the empty fallback makes
                ' Directory.Exists false, so the popup is hidden.
                sDir = Path.GetDirectoryName(sPath)
            Catch he As Exception
                sDir = String.Empty
            End Try
            If Directory.Exists(sDir) Then
                Dim Dirs() As String
                Try
                    Dirs = Directory.GetDirectories(sDir)
                Catch ex As UnauthorizedAccessException
                    HidePopup()
                    Return
                End Try
                ' Both sides are lower-cased, so the prefix match ignores case.
                Dim Substring As String = Path.GetFileName(sPath).ToLower

                alData = New ArrayList
                For Each sCandidate In Dirs
                    If Path.GetFileName(sCandidate).ToLower.StartsWith(Substring) Then
                        alData.Add(sCandidate)
                    End If
                Next
                If WithFiles Then
                    'Add Files.
                    Dim Files() As String = Directory.GetFiles(sDir)
                    For Each sCandidate In Files
                        If Path.GetFileName(sCandidate).ToLower.StartsWith(Substring) Then
                            alData.Add(sCandidate)
                        End If
                    Next
                End If
                ' An empty match list hides the popup instead of showing an empty one.
                If alData.Count > 0 Then
                    MyList.BeginUpdate()
                    MyList.DataSource = alData
                    MyList.EndUpdate()
                    ShowPopup()
                Else
                    HidePopup()
                End If
            Else
                HidePopup()
            End If
        End If
    End Sub

    Private Shared Sub MyList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyList.Click
        If MyList.SelectedIndex >= 0 Then
            ' Writes into the text box of the instance that last showed the popup. That fires its
            ' TextChanged, so picking a directory immediately lists its contents when the path
            ' ends in a separator.
            MyPopup.Parent.Text = MyList.SelectedItem
        End If
    End Sub

    Private Sub mnuHist_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuHist5.Click, mnuHist4.Click, mnuHist3.Click, mnuHist2.Click, mnuHist1.Click, mnuHist9.Click, mnuHist8.Click, mnuHist7.Click, mnuHist6.Click
        ' Substring(3) drops the "&n " prefix added in cmdHistoryList_Click, leaving the bare
        ' path.
        txtData.Text = DirectCast(sender, MenuItem).Text.Substring(3)
    End Sub

    ''' <summary>
    ''' Records the current text under this box's history type; it does nothing for preview boxes or
    ''' an Undefined type.
    ''' </summary>
    Public Sub LogHistory()
        If MyPreviewOnlyFlag Then Exit Sub
        If HistoryType = ACEnvironment.HistoryList.Undefined Then Exit Sub

        ACEnvironment.LogHistory(txtData.Text, HistoryType)
    End Sub

    Private Shared Sub MyList_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyList.MouseMove
        ' IndexFromPoint returns a negative value when the pointer is past the last item; the
        ' range check skips that. Hover selection means Tab or Enter accepts what the mouse points
        ' at.
        Dim iRO As Integer = MyList.IndexFromPoint(e.X, e.Y)
        If (iRO >= 0) AndAlso (iRO < MyList.Items.Count) Then
            MyList.SelectedIndex = iRO
        End If
    End Sub

    Private Sub ACPathBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        'Get rid of the popup if the form is resized or...
        HidePopup()
    End Sub

    Private Sub txtData_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtData.KeyDown
        ' Tab or Enter while the popup shows accepts the highlighted item. Enter without the popup
        ' raises RequestCompare. Tab without the popup stays unhandled, so focus moves on as
        ' usual.
        If (e.KeyCode = Keys.Tab) OrElse (e.KeyCode = Keys.Enter) OrElse (e.KeyCode = Keys.Return) Then
            If MyPopup.Showing Then
                txtData.Text = MyList.SelectedItem
                txtData.Select(txtData.Text.Length + 1, 1)
                e.Handled = True
            ElseIf e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Return Then
                RaiseEvent RequestCompare()
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Up Then
            If MyPopup.Showing Then
                ' Up and Down are consumed only while the popup shows, and stop at the first and
                ' last items.
                If MyList.SelectedIndex > 0 Then MyList.SelectedIndex -= 1
                e.Handled = True
            End If
        ElseIf e.KeyCode = Keys.Down Then
            If MyPopup.Showing Then
                If MyList.SelectedIndex < MyList.Items.Count - 1 Then MyList.SelectedIndex += 1
                e.Handled = True
            End If
        End If
    End Sub

    Private Sub txtData_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtData.GotFocus
        ' Focusing a box that does not own the popup closes it, so one box's list never stays open
        ' over another.
        If MyPopup.Parent IsNot txtData Then HidePopup()
    End Sub
#End Region

End Class
End Namespace
