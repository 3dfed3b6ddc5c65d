' A user control that edits an APGraphEditorOptions object through check boxes, a date-format
' combo box and a keyword text box. All data movement goes through UpdateData. Accept copies the
' control values into the options object. Load, Cancel, RefreshSettings and assigning a new
' options object copy the options back into the controls. Because the options object changes only
' in Accept, Cancel discards any unaccepted edits by reloading the stored values.
Imports System.ComponentModel
Imports System.Windows.Forms

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.UI
Imports Dalrinor.ZalvaNexAP.Graphs.UI

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

<Description("Control used to edit AP Graph Editor Options.")> _
<DesignTimeVisible(True)> <ToolboxItem(True)> _
Public Class APGraphOptions
    Inherits UserControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Property Options() As APGraphEditorOptions
        Get
            Return itsOptions
        End Get
        Set
            ' Assigning the same instance again does nothing, so the controls keep their current
            ' unaccepted edits.
            If (Value Is itsOptions) Then Return
            itsOptions = Value
            UpdateData(itsOptions, False)
        End Set
    End Property

    Public Sub Accept()
        UpdateData(itsOptions, True)
    End Sub

    Public Sub Cancel()
        UpdateData(itsOptions, False)
    End Sub

    Public Sub RefreshSettings()
        UpdateData(itsOptions, False)
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        UpdateData(itsOptions, False)
    End Sub

    ''' <summary>
    ''' updateOptions True writes controls into options, and False writes options into controls.
    ''' Each option is handled in both branches so the two directions stay symmetric.
    ''' </summary>
    Private Sub UpdateData(ByVal options As APGraphEditorOptions, ByVal updateOptions As Boolean)
        If updateOptions Then
            With options
                .EntityStatisticNameType = IIf(chkAbbreviateEntityStatisticNames.Checked, NameType.Abbreviated, NameType.LongName)
                .NotificationNameType = IIf(chkAbbreviateNotificationTypes.Checked, NameType.Abbreviated, NameType.LongName)
                .DateFormat = cbxDateTimeFormat.SelectedMask
                ' An empty keyword box falls back to the editor's default "all" option, so the
                ' stored value is never left empty.
                If (txtAllKeyword.Text.Length > 0) Then
                    .StatisticGroupAllOption = txtAllKeyword.Text
                Else
                    .StatisticGroupAllOption = Dalrinor.ZalvaNexAP.UI.StatisticsGroupEditor.DEFAULT_ALL_OPTION
                End If
                .PromptOnNonGenericCannedGraph = chkPromptOnNonGenericCannedGraph.Checked
            End With

        Else
            chkAbbreviateEntityStatisticNames.Checked = (options.EntityStatisticNameType = NameType.Abbreviated)
            chkAbbreviateNotificationTypes.Checked = (options.NotificationNameType = NameType.Abbreviated)
            cbxDateTimeFormat.SelectedMask = options.DateFormat
            txtAllKeyword.Text = options.StatisticGroupAllOption
            chkPromptOnNonGenericCannedGraph.Checked = options.PromptOnNonGenericCannedGraph

        End If
    End Sub

    ''' <summary>
    ''' A default instance lets OnLoad populate the controls even if Options was never assigned.
    ''' </summary>
    Private itsOptions As New APGraphEditorOptions

End Class

End Namespace
