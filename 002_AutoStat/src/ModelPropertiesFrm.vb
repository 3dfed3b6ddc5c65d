''' <summary>
''' A single-instance Windows Forms dialog that shows and edits a model's run settings, and it
''' implements IModelProperties itself, so each setting is read from or written to one of its
''' controls. ShowModelProperties creates the form on demand, fills it by copying an
''' IModelProperties source into it, then shows and activates it. The checkbox handlers enable or
''' disable the controls of the warmup, maximum run length and autosave groups. On OK, ValidationOK
''' checks the run length limit; if it passes, the form is passed to a new ModelProperties that
''' replaces the open model's properties. Handlers for model closing and default warmup changes are
''' attached once the window handle exists and detached when the form closes, which also clears the
''' shared instance.
''' </summary>
Public Class ModelPropertiesFrm
    Implements IModelProperties

    ''' <summary>
    ''' Holds the one open form; it stays Nothing until ShowModelProperties creates one and is reset
    ''' to Nothing in FormClosing, so a closed form is never reused.
    ''' </summary>
    Private Shared m_Instance As ModelPropertiesFrm = Nothing

    Private Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.

        'Initialize the combo box
        'Deal with all the TimeUnits
        cboAutoSave.DataSource = ASConst.TimeUnits.AllTimeUnits
        cboWarmup.DataSource = ASConst.TimeUnits.AllTimeUnits
        cboMaxRunLength.DataSource = ASConst.TimeUnits.AllTimeUnits
        cboSample.DataSource = ASConst.TimeUnits.AllTimeUnits
        ' Running the handlers once by hand makes each group's enabled state match its checkbox's
        ' initial value, because CheckedChanged only fires on a later change.
        chkWarmup_CheckedChanged(Nothing, Nothing) 'To make sure the text boxes are disabled
        chkStopLongRuns_CheckedChanged(Nothing, Nothing) 'To make sure the text boxes are disabled

        'Make AutoSave time text box according to the cboAutoSaveType
        chkAutoSave_CheckedChanged(Nothing, Nothing)

        ' Seed increment is only editable for ZalvaNexAP models. For any other type it is
        ' disabled and hidden, and the viewer label is renamed.
        If (ASModel.Type = ASModel.ModelType.ZalvaNexAP) Then
            lblSeed.Enabled = True
            numSeed.Enabled = True

        Else 'Disable Seed Increment for AutoMod models
            ' For every other model type the seed control is disabled and hidden but still exists,
            ' and the viewer label is renamed.
            lblSeed.Text &= " (not used for AutoMod models)"
            lblSeed.Enabled = False
            numSeed.Enabled = False
            numSeed.Visible = False
            lblRptViewer.Text = "Report viewer"

        End If

    End Sub

    ''' <summary>
    ''' Subscribing once the handle exists means the handlers can rely on it, for example
    ''' BeginInvoke in OnDefaultWarmupChanged_Handler, which needs a window handle.
    ''' </summary>
    Private Sub ModelPropertiesFrm_HandleCreated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.HandleCreated

        'The event ModelPropertiesFrm_Created runs on the GUI thread, where AddHandler seems a bit more safe to run
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler ModelProperties.OnDefaultWarmupChanged, AddressOf OnDefaultWarmupChanged_Handler

    End Sub

    ''' <summary>
    ''' Clearing m_Instance makes the next ShowModelProperties build a new form, and removing the
    ''' handlers keeps the model events from calling into this closed form.
    ''' </summary>
    Private Sub ModelPropertiesFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        m_Instance = Nothing
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler ModelProperties.OnDefaultWarmupChanged, AddressOf OnDefaultWarmupChanged_Handler
    End Sub

    ''' <summary>
    ''' Reuses the open form if there is one, so calling this again overwrites any unsaved edits
    ''' with the values from theModelProperties; a minimized form is restored before Activate brings
    ''' it to the front.
    ''' </summary>
    Public Shared Sub ShowModelProperties(ByVal theModelProperties As IModelProperties)

        If IsNothing(m_Instance) Then

            m_Instance = New ModelPropertiesFrm
        End If
        m_Instance.PopulateModelPropertiesForm(theModelProperties)
        m_Instance.Show()

        If m_Instance.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            m_Instance.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If

        m_Instance.Activate()

    End Sub

    Private Sub ModelClosed_Handler()
        ' Closing here runs FormClosing, which removes this handler and clears m_Instance.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Enable/Disable controls for Warmup
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub chkWarmup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkWarmup.CheckedChanged
        Me.lblWarmup.Enabled = chkWarmup.Checked
        Me.numWarmup.Enabled = chkWarmup.Checked
        Me.cboWarmup.Enabled = chkWarmup.Checked
    End Sub

    ''' <summary>
    ''' Enable/Disable controls for MaxRunLength
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub chkStopLongRuns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkStopLongRuns.CheckedChanged
        Me.lblMaxRunLength.Enabled = chkStopLongRuns.Checked
        Me.numMaxRunLength.Enabled = chkStopLongRuns.Checked
        Me.cboMaxRunLength.Enabled = chkStopLongRuns.Checked
    End Sub

    ''' <summary>
    ''' Enable/Disable controls for AutoSave
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub chkAutoSave_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAutoSave.CheckedChanged
        Me.lblAutoSave.Enabled = chkAutoSave.Checked
        Me.numAutoSave.Enabled = chkAutoSave.Checked
        Me.cboAutoSave.Enabled = chkAutoSave.Checked

    End Sub

    Private Sub btnBrouwse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrouwse.Click

        'Open file dialog to search for report viewer
        BrowseForExecutable()

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        If ValidationOK() Then
            ' When validation fails the form stays open with the user's values. Otherwise the new
            ' ModelProperties is built from this form's IModelProperties getters, so it reflects
            ' the controls as they are at this moment.
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ASModel.Model.Properties = New ModelProperties(Me)
            Me.Close()
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Nothing is written back to the model on cancel, so the edits are discarded with the
        ' form.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click

        AutoStatHelp.DisplayHelp(AutoStatHelp.HelpIDs.ModelControls)

    End Sub

    Private Sub OnDefaultWarmupChanged_Handler()

        ' The event may be raised on another thread; the handler then posts itself to the UI
        ' thread with BeginInvoke and returns without waiting, and that second call takes the Else
        ' branch.
        If Me.InvokeRequired Then
            ' A Static local is created on the first cross-thread call and reused on later calls.
            Static warmupChangedDelegate As New ModelProperties.OnDefaultWarmupChangedDelegate(AddressOf OnDefaultWarmupChanged_Handler)
            Me.BeginInvoke(warmupChangedDelegate)
        Else
            'Need to disable warmup time for data collected after this and only update time for data collected before this
            If ASModel.ModelOpen Then
                'We don't want the warmup time to be changed for all new batch means (this changes theModel.Properties)
                Me.WarmupTime = ASModel.Model.Properties.WarmupTime
                Me.WarmupTimeUnits = ASModel.Model.Properties.WarmupTimeUnits
            End If
        End If
    End Sub

    Private Sub chkCRN_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCRN.CheckedChanged

    End Sub

#Region "Private Methods"

    ''' <summary>
    ''' Copy troperties of the model into the Model Properties Form
    ''' </summary>
    ''' <param name="theModelProperties"></param>
    ''' <remarks></remarks>
    Private Sub PopulateModelPropertiesForm(ByVal theModelProperties As IModelProperties)

        ' The source is passed first and this form second, so the copy writes through this form's
        ' property setters, which set the controls and, through the CheckedChanged handlers, their
        ' enabled state.
        ModelProperties.CopyModelProperties(theModelProperties, Me)

    End Sub

    Private Sub BrowseForExecutable()
        ' The first filter entry limits the list to .exe files, and CheckFileExists makes the
        ' dialog refuse names of files that do not exist.
        OpenFileDialog1.Filter = "Executable files (*.exe)|*.exe|All files (*.*)|*.*"
        OpenFileDialog1.FilterIndex = 1
        OpenFileDialog1.FileName = String.Empty
        OpenFileDialog1.CheckFileExists = True
        ' On cancel the text box keeps its previous path.
        If (OpenFileDialog1.ShowDialog = Windows.Forms.DialogResult.OK) Then
            ' The full path is kept, including the folder chosen in the dialog.
            Me.txtRptViewer.Text = OpenFileDialog1.FileName
        End If
    End Sub

    ''' <summary>
    ''' Check if the extra information on the dialog is valid
    ''' </summary>
    Private Function ValidationOK() As Boolean

        'Make sure that if the user checked StopLongRuns that the number is legitimate
        If (Me.chkStopLongRuns.Checked) Then
            ' The limit is compared in seconds so any unit can be entered. The upper bound
            ' 60*60*24*24 is 2,073,600 seconds, or 24 days, so 30 days (2,592,000 seconds) is
            ' rejected, and half a second fails the 1 second lower bound.
            Dim ExTimeSeconds As Double = ASEnvironment.ConvertToSeconds(Me.MaximumExecutionTime, Me.MaximumExecutionTimeUnits)
            If ExTimeSeconds < 1.0 OrElse ExTimeSeconds > (60 * 60 * 24 * 24) Then
                MsgBox(ASConst.Messages.InvalidRunTimeLimit(Me.MaximumExecutionTime, Me.MaximumExecutionTimeUnits), _
                    MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Invalid Value")
                Return False
            End If
        End If

        ' With StopLongRuns unchecked no check is made, so any run length value passes.
        Return True

    End Function

#End Region


#Region "IModelProperties"
    Public Property AutoSave() As Boolean Implements IModelProperties.AutoSave
        Get
            Return chkAutoSave.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkAutoSave.Checked = Value
        End Set
    End Property

    ''' <summary>
    ''' NumericUpDown stores a Decimal: the getter widens it to Double and the setter converts back,
    ''' and a value outside the control's Minimum to Maximum range makes the setter throw.
    ''' </summary>
    Public Property AutoSaveTime() As Double Implements IModelProperties.AutoSaveTime
        Get
            Return numAutoSave.Value

        End Get
        Set(ByVal Value As Double)
            numAutoSave.Value = Value
        End Set
    End Property

    Public Property AutoSaveTimeUnits() As String Implements IModelProperties.AutoSaveTimeUnits
        Get
            ' This requires a selected item, because with none SelectedItem is Nothing and
            ' ToString cannot be called on it. Units travel between the form and the model as the
            ' item's text.
            Return cboAutoSave.SelectedItem.ToString
        End Get
        Set(ByVal Value As String)
            cboAutoSave.SelectedItem = Value
        End Set
    End Property

    Public Property CRN() As Boolean Implements IModelProperties.CRN
        Get
            Return chkCRN.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkCRN.Checked = Value
        End Set
    End Property

    Public Property ErrorRunLimit() As Integer Implements IModelProperties.ErrorRunLimit
        Get
            ' CInt rounds a fractional control value to the nearest integer with halves going to
            ' even, so 2.5 becomes 2 and 3.5 becomes 4.
            Return CInt(numErrorLimit.Value)
        End Get
        Set(ByVal Value As Integer)
            numErrorLimit.Value = Value
        End Set
    End Property

    Public Property MaximumExecutionTime() As Double Implements IModelProperties.MaximumExecutionTime
        Get
            Return numMaxRunLength.Value
        End Get
        Set(ByVal Value As Double)
            numMaxRunLength.Value = Value
        End Set
    End Property

    Public Property MaximumExecutionTimeUnits() As String Implements IModelProperties.MaximumExecutionTimeUnits
        Get
            ' SelectedIndex is -1 when nothing is selected, and "Hours" is then returned, so
            ' ValidationOK still gets a unit to convert with.
            If (cboMaxRunLength.SelectedIndex >= 0) Then
                Return cboMaxRunLength.SelectedItem.ToString
            Else
                Return "Hours"
            End If

        End Get
        Set(ByVal Value As String)
            ' A Nothing unit falls back to "Hours", matching the getter's default.
            If IsNothing(Value) Then
                cboMaxRunLength.SelectedItem = "Hours"
            Else
                cboMaxRunLength.SelectedItem = Value
            End If

        End Set
    End Property

    Public Property Random() As Boolean Implements IModelProperties.Random
        Get
            Return chkRandom.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkRandom.Checked = Value
        End Set
    End Property

    Public Property MessageFileViewer() As String Implements IModelProperties.MessageFileViewer
        Get
            ' Whatever is in the box, typed or chosen with the browse button, is returned as is.
            Return txtRptViewer.Text
        End Get
        Set(ByVal Value As String)
            txtRptViewer.Text = Value
        End Set
    End Property

    Public Property SampleTime() As Double Implements IModelProperties.SampleTime
        Get
            Return numSample.Value
        End Get
        Set(ByVal Value As Double)
            numSample.Value = Value
        End Set
    End Property

    Public Property SampleTimeUnits() As String Implements IModelProperties.SampleTimeUnits
        Get
            Return cboSample.SelectedItem.ToString
        End Get
        Set(ByVal Value As String)
            cboSample.SelectedItem = Value
        End Set
    End Property

    Public Property SeedIncrement() As Integer Implements IModelProperties.SeedIncrement
        Get
            ' This is read even when numSeed is hidden, so the value copied in earlier is passed
            ' on unchanged.
            Return CInt(numSeed.Value)
        End Get
        Set(ByVal Value As Integer)
            numSeed.Value = Value
        End Set
    End Property

    Public Property StopLongRuns() As Boolean Implements IModelProperties.StopLongRuns
        Get
            Return chkStopLongRuns.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkStopLongRuns.Checked = Value
        End Set
    End Property

    Public Property Warmup() As Boolean Implements IModelProperties.Warmup
        Get
            Return chkWarmup.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkWarmup.Checked = Value
        End Set
    End Property

    Public Property WarmupTime() As Double Implements IModelProperties.WarmupTime
        Get
            ' OnDefaultWarmupChanged_Handler writes through this setter and WarmupTimeUnits,
            ' replacing any value the user has typed.
            Return numWarmup.Value
        End Get
        Set(ByVal Value As Double)
            numWarmup.Value = Value
        End Set
    End Property

    Public Property WarmupTimeUnits() As String Implements IModelProperties.WarmupTimeUnits
        Get
            ' Like AutoSaveTimeUnits, this needs a selected item and has no fallback unit.
            Return cboWarmup.SelectedItem.ToString
        End Get
        Set(ByVal Value As String)
            cboWarmup.SelectedItem = Value
        End Set
    End Property

    Public Property RepeatErrorRuns() As Boolean Implements IModelProperties.RepeatErrorRuns
        Get
            Return chkRepeat.Checked
        End Get
        Set(ByVal value As Boolean)
            chkRepeat.Checked = value
        End Set
    End Property
#End Region

End Class
