''' <summary>
''' A dialog that asks which analyses to run and a date and time to keep running until. The
''' constructor fills three check lists from AnalysisContainer.AllAnalyses: lstAnalysis holds the
''' required analyses, lstOpt the optimization analyses left out of the required list, and lstExtra
''' extra analyses, which is only usable when the model's Random property is set. Checking or
''' unchecking an item in lstAnalysis moves matching entries into or out of the other two lists. A
''' timer reruns the date check on each tick, so OK is disabled once the chosen time is less than 10
''' seconds away. Callers read the three analysis lists and RunUntilTime after the dialog closes
''' with OK.
''' </summary>
Public Class DoRunsUntilFrm

#Region " Constructors "
    ''' <summary>
    ''' InitializeComponent must run before Initialize, because Initialize fills designer-created
    ''' controls. Passing Nothing for theDefaultValue selects the built-in default of 8:00 tomorrow.
    ''' </summary>
    Public Sub New(ByVal theDefaultValue As Date)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        Initialize(theDefaultValue)
        'Add any initialization after the InitializeComponent() call.

    End Sub
#End Region

#Region " Public Methods / Properties "

    ''' <summary>
    ''' Collects the Analysis stored in the Tag of each checked item, in the list's sorted order.
    ''' Returns an empty list when nothing is checked.
    ''' </summary>
    Public Function DoAllRunsAnalyses() As List(Of Analysis)
        Dim anItem As ListViewItem
        Dim anAnalysis As Analysis

        Dim aList As New List(Of Analysis)
        For Each anItem In lstAnalysis.CheckedItems
            anAnalysis = DirectCast(anItem.Tag, Analysis)
            aList.Add(anAnalysis)
        Next
        DoAllRunsAnalyses = aList
    End Function
    ''' <summary>
    ''' Same as DoAllRunsAnalyses, but reads the checked items of lstOpt.
    ''' </summary>
    Public Function AdditionalOptAnalyses() As List(Of Analysis)
        Dim anItem As ListViewItem
        Dim anAnalysis As Analysis

        Dim aList As New List(Of Analysis)
        For Each anItem In lstOpt.CheckedItems
            anAnalysis = DirectCast(anItem.Tag, Analysis)
            aList.Add(anAnalysis)
        Next
        AdditionalOptAnalyses = aList
    End Function

    ''' <summary>
    ''' Same again for lstExtra, which is disabled and empty unless the model's Random property is
    ''' set.
    ''' </summary>
    Public Function ExtraRunsAnalyses() As List(Of Analysis)
        Dim anItem As ListViewItem
        Dim anAnalysis As Analysis

        Dim aList As New List(Of Analysis)
        For Each anItem In lstExtra.CheckedItems
            anAnalysis = DirectCast(anItem.Tag, Analysis)
            aList.Add(anAnalysis)
        Next
        ExtraRunsAnalyses = aList
    End Function
    ''' <summary>
    ''' When the dialog closed with OK, btnOK_Click has checked that this is at least 10 seconds
    ''' after the click.
    ''' </summary>
    Public ReadOnly Property RunUntilTime() As Date
        Get
            RunUntilTime = dtpRunUntil.Value
        End Get
    End Property
#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Fills the lists, sets the picker range and default, and then marks the form initialized so
    ''' the event handlers start reacting.
    ''' </summary>
    Private Sub Initialize(ByVal theDefaultValue As Date)

        Dim anItem As ListViewItem
        ' Random decides whether non-optimization analyses also get an entry in lstExtra.
        Dim Random As Boolean = ASModel.Model.Properties.Random
        lstExtra.Enabled = Random
        lblExtra.Enabled = Random

        'force the ListViews to stay sorted.
        lstAnalysis.ListViewItemSorter = New ASEnvironment.ListViewItemAnalysisSorter
        lstOpt.ListViewItemSorter = New ASEnvironment.ListViewItemAnalysisSorter
        lstExtra.ListViewItemSorter = New ASEnvironment.ListViewItemAnalysisSorter

        ' Repainting is suspended while the lists are filled and sized. Each BeginUpdate is
        ' matched by an EndUpdate below.
        lstAnalysis.BeginUpdate()
        lstOpt.BeginUpdate()
        lstExtra.BeginUpdate()
        anItem = Nothing
        For Each anAnalysis As Analysis In AnalysisContainer.AllAnalyses
            ' An optimization analysis that needs no runs is skipped. Otherwise it goes checked
            ' into lstAnalysis when IncludeInDoAll is set, or unchecked into lstOpt when it is
            ' not.
            If TypeOf anAnalysis Is OptimizationAnalysis Then
                Dim anOptAnalysis As OptimizationAnalysis
                anOptAnalysis = DirectCast(anAnalysis, OptimizationAnalysis)
                If anOptAnalysis.NumberOfRunsNeeded <> 0 Then
                    anItem = New System.Windows.Forms.ListViewItem(anOptAnalysis.ToString)
                    anItem.Tag = anOptAnalysis
                    If anOptAnalysis.IncludeInDoAll Then
                        anItem.Checked = True
                        lstAnalysis.Items.Add(anItem)
                    Else
                        lstOpt.Items.Add(anItem)
                    End If
                End If
            Else
                ' A non-optimization analysis goes checked into lstAnalysis only if it needs runs.
                ' When Random is set, it also gets a separate unchecked item in lstExtra whatever
                ' its run count, because a ListViewItem can belong to only one ListView.
                If anAnalysis.NumberOfRunsNeeded <> 0 Then

                    anItem = New System.Windows.Forms.ListViewItem(anAnalysis.ToString)
                    anItem.Tag = anAnalysis
                    anItem.Checked = True
                    lstAnalysis.Items.Add(anItem)
                End If
                If Random Then
                    anItem = New System.Windows.Forms.ListViewItem(anAnalysis.ToString)
                    anItem.Tag = anAnalysis
                    lstExtra.Items.Add(anItem)
                End If
            End If
        Next
        AutoSizeListViewColumns(lstAnalysis)
        AutoSizeListViewColumns(lstOpt)
        AutoSizeListViewColumns(lstExtra)

        ' The "no runs required" label shows only when the required list ended up empty.
        lblNoRunsReq.Visible = lstAnalysis.Items.Count = 0
        lblNoExtraRuns.Visible = Not Random

        ' Empty lists and their labels are greyed out.
        lstAnalysis.Enabled = lstAnalysis.Items.Count > 0
        lblRequired.Enabled = lstAnalysis.Items.Count > 0
        lblOpt.Enabled = lstOpt.Items.Count > 0
        lstOpt.Enabled = lstOpt.Items.Count > 0

        lstAnalysis.EndUpdate()
        lstOpt.EndUpdate()
        lstExtra.EndUpdate()

        Dim minDate As Date
        Dim defaultDate As Date
        Dim maxDate As Date

        ' The picker range runs from midnight today (day D) to 23:59:59 on day D+21. The default
        ' is 8:00 on day D+1.
        Dim aDate As Date = Now

        'Set minimum and maximum date. The time portion is zeroed out since that is inherent in
        'dtp (i.e., for all times in the specified date the date is valid).
        minDate = New Date(aDate.Year, aDate.Month, aDate.Day, 0, 0, 0)
        aDate = minDate.AddDays(1)

        defaultDate = New Date(aDate.Year, aDate.Month, aDate.Day, 8, 0, 0)
        ' Nothing here compares against Date.MinValue. A supplied default replaces 8:00 tomorrow
        ' only if it is more than 10 seconds in the future.
        If theDefaultValue <> Nothing Then
            If theDefaultValue.Subtract(Now).TotalSeconds > 10 Then
                defaultDate = theDefaultValue
            End If
        End If

        aDate = aDate.AddDays(20)
        aDate = aDate.AddHours(23)
        aDate = aDate.AddMinutes(59)
        aDate = aDate.AddSeconds(59)
        maxDate = aDate

        dtpRunUntil.Value = defaultDate
        dtpRunUntil.MinDate = minDate
        dtpRunUntil.MaxDate = maxDate
        ' The flag is set only after filling, so the ItemChecked events raised while loading are
        ' ignored.
        Initialized = True
        ' Runs the check once immediately, so the labels and OK button are right before the first
        ' timer tick.
        Timer1_Tick(Nothing, Nothing)
        Timer1.Enabled = True
    End Sub
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal value As Boolean)
            m_Initialized = value
        End Set
    End Property
    ''' <summary>
    ''' Keeps lstOpt and lstExtra in step with a check change in lstAnalysis. For an optimization
    ''' analysis, checking removes it from lstOpt and unchecking adds it back. For other analyses,
    ''' when Random is set, checking adds an lstExtra entry and unchecking removes one.
    ''' </summary>
    Private Sub UpdateOptAndExtraListViews(ByVal theCheckedFlag As Boolean, ByVal theAnalysis As Object)
        Dim anItem As ListViewItem = Nothing

        If TypeOf theAnalysis Is OptimizationAnalysis Then
            lstOpt.BeginUpdate()
            If theCheckedFlag Then
                Dim itemIndex As Integer = -1
                For Each anItem In lstOpt.Items
                    ' Matching uses ToString text, so analyses with the same text count as the
                    ' same. When several match, the last one found is removed.
                    If anItem.Tag.ToString = theAnalysis.ToString Then
                        itemIndex = anItem.Index
                    End If
                Next
                If itemIndex >= 0 Then
                    lstOpt.Items.RemoveAt(itemIndex)
                End If
            Else
                anItem = New System.Windows.Forms.ListViewItem(theAnalysis.ToString)
                anItem.Tag = theAnalysis
                lstOpt.Items.Add(anItem)
                AutoSizeListViewColumns(lstOpt)
            End If
            lblOpt.Enabled = lstOpt.Items.Count > 0
            lstOpt.Enabled = lstOpt.Items.Count > 0
            lstOpt.EndUpdate()
        Else
            lstExtra.BeginUpdate()
            If ASModel.Model.Properties.Random Then
                If theCheckedFlag Then
                    anItem = New System.Windows.Forms.ListViewItem(theAnalysis.ToString)
                    anItem.Tag = theAnalysis
                    lstExtra.Items.Add(anItem)
                    AutoSizeListViewColumns(lstExtra)
                Else
                    Dim itemIndex As Integer = -1
                    For Each anItem In lstExtra.Items
                        If anItem.Tag.ToString = theAnalysis.ToString Then
                            itemIndex = anItem.Index
                        End If
                    Next
                    If itemIndex >= 0 Then
                        lstExtra.Items.RemoveAt(itemIndex)
                    End If
                End If
            End If
            lstExtra.EndUpdate()
        End If

    End Sub
    ''' <summary>
    ''' Only does work for a non-empty list. It fits the first column to its content and re-sorts
    ''' with the sorter installed in Initialize.
    ''' </summary>
    Private Sub AutoSizeListViewColumns(ByVal theListView As ListView)
        If theListView.Items.Count > 0 Then

            If theListView.Columns.Count > 0 Then
                theListView.Columns(0).AutoResize(ColumnHeaderAutoResizeStyle.ColumnContent)
            End If

            theListView.Sort()
        End If
    End Sub

#End Region

#Region " Event Handlers "


    ''' <summary>
    ''' Rechecks the chosen time as the clock advances, so OK becomes disabled without any user
    ''' edit.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        dtpRunUntil_ValueChanged(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Stops the timer so ticks stop rechecking the picker once the form is closing.
    ''' </summary>
    Private Sub DoRunsUntilFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Timer1.Enabled = False
    End Sub


    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim timeDiff As Integer
        ' CInt rounds to the nearest second, so a value 9.6 seconds ahead becomes 10 and is
        ' accepted.
        timeDiff = CInt(dtpRunUntil.Value.Subtract(Now).TotalSeconds)
        If timeDiff < 10 Then
            MsgBox(ASConst.Messages.InvalidDoUntilDateTime, MsgBoxStyle.Exclamation, "Invalid Value")
        Else
            DialogResult = Windows.Forms.DialogResult.OK
            Timer1.Enabled = False
            Me.Close()
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Timer1.Enabled = False
        Me.Close()
    End Sub
    ''' <summary>
    ''' One handler serves all three lists. The Static flag is shared by those lists and blocks
    ''' re-entry: setting Selected raises SelectedIndexChanged, which checks an item and raises
    ''' ItemChecked again.
    ''' </summary>
    Private Sub lstAnalysis_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lstAnalysis.ItemChecked, lstOpt.ItemChecked, lstExtra.ItemChecked
        If Not Initialized Then Exit Sub
        Static SuppressEvent As Boolean = False
        If SuppressEvent Then Exit Sub
        SuppressEvent = True

        Dim lvw As ListView

        lvw = DirectCast(sender, ListView)
        ' Checking an item selects it. Unchecking a selected item clears that list's selection.
        If e.Item.Checked AndAlso Not e.Item.Selected Then
            e.Item.Selected = True
        ElseIf Not e.Item.Checked AndAlso e.Item.Selected Then
            lvw.SelectedItems.Clear()
        End If
        ' Only changes in the required list ripple into the other two lists.
        If lvw Is lstAnalysis Then

            UpdateOptAndExtraListViews(e.Item.Checked, e.Item.Tag)
        End If
        SuppressEvent = False
    End Sub

    ''' <summary>
    ''' Selecting an item in lstAnalysis checks it. A selection in lstOpt or lstExtra only triggers
    ''' the lstAnalysis test. Its own Static flag stops the check it causes from re-entering here.
    ''' </summary>
    Private Sub lstAnalysis_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAnalysis.SelectedIndexChanged, lstOpt.SelectedIndexChanged, lstExtra.SelectedIndexChanged
        If Not Initialized Then Exit Sub
        Static SuppressEvent As Boolean = False
        If SuppressEvent Then Exit Sub
        SuppressEvent = True
        If lstAnalysis.SelectedItems.Count > 0 Then
            Dim anItem As ListViewItem

            anItem = lstAnalysis.SelectedItems(0)
            anItem.Checked = True
        End If
        SuppressEvent = False
    End Sub

    ''' <summary>
    ''' Entered both from the picker and from Timer1_Tick. The same 10-second threshold as
    ''' btnOK_Click decides whether to show the caution and disable OK.
    ''' </summary>
    Private Sub dtpRunUntil_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dtpRunUntil.ValueChanged
        If Not Initialized Then Exit Sub
        SyncLock Mutex

            Dim aDate As Date = Now


            lblCurTime.Text = "The current time is " & aDate.ToString("h:mm tt") & "."

            If dtpRunUntil.Value.Subtract(aDate).TotalSeconds < 10 Then
                lblCurTime.Visible = False
                picCaution.Visible = True
                lblError.Visible = True
                btnOK.Enabled = False
            Else
                picCaution.Visible = False
                lblError.Visible = False
                lblCurTime.Visible = True
                btnOK.Enabled = True
            End If
        End SyncLock

    End Sub

#End Region

#Region " Private Variables "
    ''' <summary>
    ''' Lock object that serializes runs of dtpRunUntil_ValueChanged.
    ''' </summary>
    Private Mutex As New Object
    ''' <summary>
    ''' Stays False until Initialize finishes; the event handlers exit early while it is False.
    ''' </summary>
    Private m_Initialized As Boolean = False
#End Region

End Class
