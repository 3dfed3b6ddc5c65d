' An MDI child form that edits the model held by one APModelNode and lists the results of its past
' runs. Each text box, combo, check box and radio button writes its value straight into
' modelNode.model and sets the node's changed flag. populateAPModelForm is the entry point. It
' clears modelNode so the change handlers skip writing while the controls are filled, then fills
' every control, reattaches the node, and loads the server list and run-type controls. The
' modelNode setter owns the form's subscription to the model's ExcludedGraphs list. The results
' buttons act on whichever node is selected in itsModelResultTreeView.
#Region " Imports "

Imports System.ComponentModel

Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Collections
Imports Dalrinor.ZalvaNexAP.Graphs.UI

#End Region

Public Class APModelForm

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The shared IgnoreMDIChildResize flag is held True while InitializeComponent runs, so
    ''' APModelForm_SizeChanged does not record designer-time sizes into modelFormHeight and
    ''' modelFormWidth.
    ''' </summary>
    Sub New()

        IgnoreMDIChildResize = True
        itsRTVFlag = True
        itsModelNode = Nothing

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' When debug is not installed these check boxes stay disabled, and populateAPModelForm
        ' tests chkDebug.Enabled, so the model's debug values are then never loaded into them.
        If APEnvironment.debugInstalled = False Then
            ' @ turn off debug check boxes
            chkDebug.Enabled = False
            chkBreakpoint.Enabled = False
        End If

        ' Add any initialization after the InitializeComponent() call
        IgnoreMDIChildResize = False
        ' Links the results tree to the list view beside it, so both show the same results for the
        ' model assigned in the modelNode setter.
        itsModelResultTreeView.ListView = itsModelResultsView
        ' cboOutFormat_SelectedIndexChanged copies the selected text into EncodingFormat, so these
        ' two strings are the values this form can give the model.
        cboOutFormat.Items.Add("UTF-8")
        cboOutFormat.Items.Add("UTF-16 Little Endian")
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Exposes itsRTVFlag, which the constructor sets to True; nothing else in this class reads or
    ''' writes the flag.
    ''' </summary>
    Public Property leftMouseButton() As Boolean
        Get
            Return itsRTVFlag
        End Get
        Set(ByVal Value As Boolean)
            itsRTVFlag = Value
        End Set
    End Property

    Private itsModelNode As APModelNode
    Private itsRTVFlag As Boolean

    ''' <summary>
    ''' Replacing the node moves the ListChanged subscription from the old model's ExcludedGraphs to
    ''' the new one, and hands the new model (or Nothing) to the results tree view.
    ''' </summary>
    Public Property modelNode() As APModelNode
        Get

            Return itsModelNode
        End Get
        Set(ByVal Value As APModelNode)
            ' @ detach from previous
            If Not IsNothing(itsModelNode) Then
                ' GraphsExcludedChanged marks whatever node is current, so a handler left on the
                ' old model would flag the new node as changed whenever the old list changed.
                RemoveHandler itsModelNode.model.ExcludedGraphs.ListChanged, AddressOf GraphsExcludedChanged
            End If

            itsModelNode = Value
            ' @ hookup new node
            If Not IsNothing(itsModelNode) Then
                AddHandler itsModelNode.model.ExcludedGraphs.ListChanged, AddressOf GraphsExcludedChanged
                Me.itsModelResultTreeView.Model = itsModelNode.model
            Else
                Me.itsModelResultTreeView.Model = Nothing
            End If
        End Set
    End Property

#End Region

#Region "populate From Model"

    ''' <summary>Used to populate the server combo with all servers.</summary>
    ''' <remarks>Must be called when all new servers are added or models are imported.</remarks>

    Public Sub populateServerList()
        ' Requires modelNode and its model to be set, since both are dereferenced below; "None" is
        ' always the first entry, followed by each server's nameAndPort.
        Dim curServer As APServer

        Me.cboServer.Items.Clear()
        Me.cboServer.Items.Add("None")
        For Each curServer In servers
            Me.cboServer.Items.Add(curServer.nameAndPort)
        Next

        ' ignoreChange stays True across the selection below, which raises
        ' cboServer_SelectedValueChanged.
        Me.modelNode.ignoreChange = True
        ' A saved server not in the current list is appended and flagged with picCaution. For
        ' example, with servers X and Y and a model server Z, the items are None, X, Y, Z and the
        ' caution shows.
        If Not Me.cboServer.Items.Contains(Me.modelNode.model.server) Then
            Me.cboServer.Items.Add(Me.modelNode.model.server)
            Me.picCaution.Visible = True
        Else : picCaution.Visible = False
        End If

        Me.cboServer.SelectedItem = Me.modelNode.model.server
        Me.modelNode.ignoreChange = False
    End Sub

#Region "populate LCS Model Form"

    ''' <summary>
    ''' Loads every control from theModelNode. The node must not be Nothing.
    ''' </summary>
    Public Sub populateAPModelForm(ByVal theModelNode As APModelNode)
        Dim ctrl As Control
        Dim option_button As RadioButton

        ' With modelNode Nothing, each TextChanged and CheckedChanged handler fired by the
        ' assignments below returns without writing back. This also detaches the ExcludedGraphs
        ' handler and clears the tree view's model.
        modelNode = Nothing
        Dim theModel As APModel = theModelNode.model

        With Me
            .Text = theModel.ID
            .txtID.Text = theModel.ID
            .txtModel.Text = theModel.PathName
            .txtComment.Text = theModel.Comment
            .txtDescription.Text = theModel.Description
            .cboOutFormat.SelectedItem = theModel.EncodingFormat
            ' A run length of zero or less shows as an empty box, which txtDays_TextChanged reads
            ' back as zero.
            If theModel.runLength > 0 Then
                .txtDays.Text = theModel.runLength.ToString
            Else : .txtDays.Text = ""
            End If
            ' Setting the index raises cboRunType_SelectedValueChanged, but updateRunTypeControls
            ' exits while modelNode is Nothing, which is why it is called explicitly at the end.
            .cboRunType.SelectedIndex = APRunTypeComverter.ConvertAPRunTypeToIndex(theModel.RunType)

            ' @ only set debug information if debug installed
            If .chkDebug.Enabled Then
                .chkDebug.Checked = theModel.runDebug
                .chkBreakpoint.Checked = theModel.breakPoint
                .chkRuntimeChecks.Checked = theModel.runTimeChecks
            End If

            .itsGraphEditor.Model = theModel

            ' @ set option buttons
            For Each ctrl In Me.GrpSelectedGraphs.Controls
                If TypeOf ctrl Is RadioButton Then
                    option_button = DirectCast(ctrl, RadioButton)
                    If option_button.Tag = theModel.RuntimeGraphs Then
                        option_button.Checked = True
                        Exit For
                    End If
                End If
            Next
        End With

        ' Reattaching comes only after every control is filled, so none of the fills above marked
        ' the node changed.
        modelNode = theModelNode
        populateServerList()
        ' False fills the run-name, run-count and seed boxes from the model without setting the
        ' node's changed flag directly.
        updateRunTypeControls(False)
    End Sub

#End Region

#End Region

    ''' <summary>
    ''' Copies the list view mode, the selected tree path and the runs panel width into the shared
    ''' ZalvaNexAP.ResultsViewOptions; OnClosing calls this only when this form is the active MDI
    ''' child.
    ''' </summary>
    Public Sub StoreResultsViewOptions()
        With ZalvaNexAP.ResultsViewOptions
            .View = Me.itsModelResultsView.View
            .ViewPath = Me.itsModelResultTreeView.SelectedPath
            .RunViewWidth = Me.itsRunsViewPanel.Width
        End With
        ZalvaNexAP.GraphEditorViewOptions.Import(Me.itsGraphEditor, False)
    End Sub

    ''' <summary>
    ''' Options are applied before the model is assigned. modelNode must already be set when the
    ''' form loads, because its model is dereferenced here.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        Me.itsGraphEditor.Options = ZalvaNexAP.GraphOptions
        Me.itsGraphEditor.Model = Me.modelNode.model
        MyBase.OnLoad(e)
    End Sub

#Region "RunOptions Tab"

#Region "Description"

    ''' <summary>
    ''' Keeps the three ID boxes on the different tabs identical and pushes the ID to the form
    ''' caption, the tree node text and the model.
    ''' </summary>
    Private Sub txtID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtID.TextChanged, txtID2.TextChanged, txtID3.TextChanged
        ' The Static flag lives across calls. Setting the other boxes' Text re-enters this
        ' handler, and those nested calls return at once. For example, typing in txtID2 sets txtID
        ' and then txtID3, and both nested calls exit immediately.
        Static lockChangeFlag As Boolean = False

        If lockChangeFlag Then
            Exit Sub
        End If
        lockChangeFlag = True

        If sender Is txtID Then
            Me.txtID2.Text = Me.txtID.Text
            Me.txtID3.Text = Me.txtID.Text
        ElseIf sender Is txtID2 Then
            Me.txtID.Text = Me.txtID2.Text
            Me.txtID3.Text = Me.txtID2.Text
        ElseIf sender Is txtID3 Then
            Me.txtID.Text = Me.txtID3.Text
            Me.txtID2.Text = Me.txtID3.Text
        End If

        Me.Text = Me.txtID.Text
        If Not IsNothing(Me.modelNode) Then
            Me.modelNode.Text = Me.txtID.Text
            Me.modelNode.model.ID = Me.txtID.Text
            Me.modelNode.changed = True
        End If

        lockChangeFlag = False

    End Sub

    ''' <summary>
    ''' Return is swallowed and moves focus forward; in txtID3 it is swallowed with no focus move.
    ''' </summary>
    Private Sub txtID_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtID.KeyPress, txtID2.KeyPress, txtID3.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If sender Is txtID Then
                Me.txtComment.Focus()
            ElseIf sender Is txtID2 Then
                Me.txtDays.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the path into the other tabs' boxes in one direction only; the model's PathName is
    ''' not written from here.
    ''' </summary>
    Private Sub txtModel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtModel.TextChanged

        Me.txtModel2.Text = Me.txtModel.Text
        Me.txtModel3.Text = Me.txtModel.Text
    End Sub

    Private Sub txtModel_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtModel.KeyPress, txtModel2.KeyPress, txtModel3.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If sender Is txtModel Then
                Me.txtComment.Focus()
            ElseIf sender Is txtModel2 Then
                Me.txtDays.Focus()
            End If
        End If
    End Sub

#End Region

#Region "Server"

    ''' <summary>
    ''' Parses the run length in days. Empty or a lone "." means zero, and the node is marked
    ''' changed only when a different value was stored.
    ''' </summary>
    Private Sub txtDays_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDays.TextChanged

        If IsNothing(modelNode) Then
            Exit Sub
        End If

        With Me.modelNode
            With .model
                Dim Days As Single
                If Me.txtDays.Text.Trim = "" OrElse Me.txtDays.Text.Trim = "." Then
                    If .runLength = 0 Then
                        Exit Sub
                    End If
                    .runLength = 0
                Else
                    Try
                        ' Convert.ToSingle uses the current culture. A negative value is thrown as
                        ' NotSupportedException so it takes the same restore path as unparsable
                        ' text. For example, "-1" shows the message and puts back the previous
                        ' length; the restored text parses, equals runLength and exits on
                        ' re-entry.
                        Days = Convert.ToSingle(Me.txtDays.Text)
                        If Days < 0 Then
                            Throw New NotSupportedException
                        End If
                        If Days = .runLength Then
                            Exit Sub
                        End If
                        .runLength = Days
                    Catch ex As Exception
                        MsgBox("Unable to convert """ & Me.txtDays.Text & """ to a valid run length.  Restoring previous value.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "SimController")
                        If .runLength > 0 Then
                            Me.txtDays.Text = .runLength.ToString
                        Else
                            Me.txtDays.Text = ""
                        End If
                        Exit Sub
                    End Try

                End If
            End With
            .changed = True
        End With
    End Sub

    Private Sub txtDays_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDays.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            Me.cboServer.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Writes the chosen server name to the model. Picking "None" stores the string "None".
    ''' </summary>
    Private Sub cboServer_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboServer.SelectedValueChanged
        If IsNothing(modelNode) Then
            Exit Sub
        End If

        ' While the appended unknown server is still listed, re-selecting it changes nothing.
        ' Choosing any other entry removes it from the list and hides the caution, so it cannot be
        ' picked again.
        If Me.picCaution.Visible Then
            If modelNode.model.server = Me.cboServer.SelectedItem Then
                Exit Sub
            Else
                Me.cboServer.Items.Remove(modelNode.model.server)
                Me.picCaution.Visible = False
            End If
        End If
        Me.modelNode.model.server = CType(Me.cboServer.SelectedItem, String)
        Me.modelNode.changed = True

    End Sub

    Private Sub cboServer_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboServer.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            Me.cboRunType.Focus()
        End If
    End Sub

#End Region

#Region "Comment"

    Private Sub txtComment_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtComment.TextChanged
        If Not IsNothing(modelNode) Then
            modelNode.model.Comment = Me.txtComment.Text
            modelNode.changed = True
        End If
    End Sub

    Private Sub txtDescription_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
        If Not IsNothing(modelNode) Then
            modelNode.model.Description = Me.txtDescription.Text
            modelNode.changed = True
        End If
    End Sub

    Private Sub txtComment_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtComment.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            Me.txtDescription.Focus()
        End If
    End Sub

    Private Sub txtDescription_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDescription.KeyPress
    End Sub

#End Region

#Region "Run Options"

    ''' <summary>
    ''' User changes to the run type mark the node changed; during loading this call does nothing
    ''' because modelNode is Nothing.
    ''' </summary>
    Private Sub cboRunType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRunType.SelectedValueChanged
        updateRunTypeControls(True)
    End Sub

    Private Sub cboRunType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboRunType.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If Me.txtRunName.Visible Then
                Me.txtRunName.Focus()
            Else
                Me.txtID.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the name into namedRunName or confRunName, depending on the combo's text. The texts
    ''' "Named-Run" and "Confidence Run" must match the combo items exactly. For any other
    ''' selection, only the changed and warnIfReportsExist flags are set.
    ''' </summary>
    Private Sub txtRunName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRunName.TextChanged
        If IsNothing(modelNode) Then
            Exit Sub
        End If

        modelNode.changed = True
        modelNode.model.warnIfReportsExist = True

        Select Case CStr(Me.cboRunType.SelectedItem)
            Case "Named-Run"
                modelNode.model.namedRunName = Me.txtRunName.Text

            Case "Confidence Run"
                modelNode.model.confRunName = Me.txtRunName.Text
        End Select
    End Sub

    Private Sub txtRunName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRunName.KeyPress

        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If Me.txtNumberOfRuns.Visible Then
                Me.txtNumberOfRuns.Focus()
            Else
                Me.txtID.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Empty text is skipped and leaves the model's count unchanged. Text that Convert.ToInt32
    ''' rejects, such as "3.5", shows a message after the node has already been marked changed.
    ''' </summary>
    Private Sub txtNumberOfRuns_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNumberOfRuns.TextChanged

        If Not IsNothing(modelNode) Then
            If Not Trim(txtNumberOfRuns.Text) = "" Then
                modelNode.changed = True
                Try
                    modelNode.model.numberOfRuns = Convert.ToInt32(Me.txtNumberOfRuns.Text)
                Catch ex As Exception
                    MsgBox("Unable to convert: " & Me.txtNumberOfRuns.Text & " to a number, please correct", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Can't Convert Number")
                End Try
            End If
        End If

    End Sub

    Private Sub txtNumberOfRuns_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtNumberOfRuns.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            If Me.txtSeedInc.Visible Then
                Me.txtSeedInc.Focus()
            Else
                Me.txtID.Focus()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as the run count, but parsed as a 64-bit integer into seedIncrement.
    ''' </summary>
    Private Sub txtSeedInc_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSeedInc.TextChanged
        If Not IsNothing(modelNode) Then
            If Not Trim(txtSeedInc.Text) = "" Then
                modelNode.changed = True
                Try
                    modelNode.model.seedIncrement = Convert.ToInt64(Me.txtSeedInc.Text)
                Catch ex As Exception
                    MsgBox("Unable to convert: " & Me.txtSeedInc.Text & " to a number, please correct", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, "Can't Convert Number")
                End Try
            End If
        End If
    End Sub

    Private Sub txtSeedInc_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtSeedInc.KeyPress
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Return) Then
            e.Handled = True
            Me.txtID.Focus()
        End If
    End Sub

#End Region

#End Region

#Region "More Options: RunDebug only"

    ''' <summary>
    ''' The breakpoint and runtime-check boxes are usable only while debug is checked. When loading
    ''' with modelNode Nothing, only this enabling step runs.
    ''' </summary>
    Private Sub chkDebug_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDebug.CheckedChanged
        If Me.chkDebug.Checked Then
            Me.chkBreakpoint.Enabled = True
            Me.chkRuntimeChecks.Enabled = True
        Else
            Me.chkBreakpoint.Enabled = False
            Me.chkRuntimeChecks.Enabled = False
        End If
        If Not IsNothing(Me.modelNode) Then
            modelNode.model.runDebug = Me.chkDebug.Checked
            Me.modelNode.changed = True
        End If
    End Sub

    Private Sub chkBreakpoint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBreakpoint.CheckedChanged
        If Not IsNothing(modelNode) Then
            modelNode.model.breakPoint = chkBreakpoint.Checked
            modelNode.changed = True
        End If
    End Sub

    Private Sub chkRuntimeChecks_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkRuntimeChecks.CheckedChanged
        If Not IsNothing(modelNode) Then
            modelNode.model.runTimeChecks = chkRuntimeChecks.Checked
            modelNode.changed = True
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Re-reads extensions or results for the newly shown tab via RefreshModelFormIfNecessary.
    ''' </summary>
    Private Sub modelTabControl_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles modelTabControl.SelectedIndexChanged
        ' @ if the user clicks on a tab, we want to make sure we show what is currently stored in the model
        RefreshModelFormIfNecessary()
    End Sub

    Private Sub cmdEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdEdit.Click
        ' The editor is opened only when GUIDefect.HandleUnfocusedClick returns False.
        If Not GUIDefect.HandleUnfocusedClick(sender, Me.ActiveControl, Me.txtDescription) Then
            APExcel.OpenModelEditor(modelNode, APAddIn.OLEAction.Edit)
        End If
    End Sub

    Private Sub cmdImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdImport.Click
        If Not GUIDefect.HandleUnfocusedClick(sender, Me.ActiveControl, Me.txtDescription) Then
            APExcel.OpenModelEditor(modelNode, APAddIn.OLEAction.Import)
        End If
    End Sub

    Private Sub cmdRun_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRun.Click
        If Not GUIDefect.HandleUnfocusedClick(sender, Me.ActiveControl, Me.txtDescription) Then
            APSimulation.runAPModel(modelNode)
        End If
    End Sub

    ''' <summary>
    ''' The base handler runs first; the node then drops its reference to this form, so it no longer
    ''' points at a closed window.
    ''' </summary>
    Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        MyBase.OnClosing(e)
        If Not itsModelNode Is Nothing Then
            itsModelNode.modelForm = Nothing
        End If

        ' @ save the view options for the results
        If mainForm.ActiveMdiChild Is Me Then
            StoreResultsViewOptions()
        End If

    End Sub

#Region "Stores view options when the form is resized."
    ''' <summary>
    ''' The size is recorded only when both the form and the shared MDIChildWindowstate are Normal.
    ''' Otherwise the current state is copied into MDIChildWindowstate. For example, maximizing
    ''' stores Maximized; the next restore only sets Normal, and the size is recorded from the
    ''' following resize.
    ''' </summary>
    Private Sub APModelForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If Not IgnoreMDIChildResize Then
            If WindowState = FormWindowState.Normal AndAlso MDIChildWindowstate = FormWindowState.Normal Then
                modelFormHeight = Me.Size.Height
                modelFormWidth = Me.Size.Width
            Else
                MDIChildWindowstate = WindowState
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' CheckedChanged fires for the button being unchecked as well as the one being checked; only
    ''' the checked one writes its Tag to the model.
    ''' </summary>
    Private Sub RuntimeGraphOptionsChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles radioRuntimeGraphsAsDefined.CheckedChanged, radioRuntimeGraphsAll.CheckedChanged, radioRuntimeGraphsNone.CheckedChanged
        If Not IsNothing(modelNode) Then
            Dim radio As RadioButton = DirectCast(sender, RadioButton)

            If radio.Checked Then
                Dim option_value As RuntimeGraphs = DirectCast(radio.Tag, RuntimeGraphs)
                modelNode.model.RuntimeGraphs = option_value
                modelNode.changed = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Any change to the model's excluded-graphs list marks the current node changed; the handler
    ''' is attached and removed in the modelNode setter.
    ''' </summary>
    Private Sub GraphsExcludedChanged( _
        ByVal sender As Object, _
        ByVal e As ListChangedEventArgs)
        If Not IsNothing(Me.modelNode) Then
            Me.modelNode.changed = True
        End If
    End Sub

    ''' <summary> Refreshes the current run type settings.</summary>
    ''' <param name="selectionChanging">flag true if changing selection, false if loading model form</param>
    ''' <revision			date="$Date: 6/1/05 4:15p $"></revision>

    Private Sub updateRunTypeControls(ByVal selectionChanging As Boolean)
        ' @ prevent loop cause model node clears the ignore change flag when selected
        If IsNothing(Me.modelNode) Then
            Exit Sub
        End If
        ' True means the user picked a run type, so the node is marked changed and
        ' warnIfReportsExist is updated. False means loading, which leaves both alone.
        If selectionChanging Then
            Me.modelNode.changed = True
        End If

        Me.modelNode.ignoreChange = True
        Dim theModel As APModel = Me.modelNode.model

        ' The combo index is converted back into the model's RunType, so after loading this writes
        ' back the model's own value.
        theModel.RunType = APRunTypeComverter.ConvertIndexToAPRunType(cboRunType.SelectedIndex)

        ' Standard disables and clears all three run fields. Named-Run enables only the name.
        ' Confidence Run enables all three and shows the saved count and seed increment.
        Select Case theModel.RunType

            Case APRuntype.Standard
                Me.txtRunName.Text = ""
                ' Clearing the count or seed box leaves the model's values intact, because their
                ' TextChanged handlers skip empty text.
                Me.txtNumberOfRuns.Text = ""
                Me.txtSeedInc.Text = ""
                Me.lblRunName.Enabled = False
                Me.lblNumberOfRuns.Enabled = False
                Me.lblSeedInc.Enabled = False
                Me.txtRunName.Enabled = False
                Me.txtNumberOfRuns.Enabled = False
                Me.txtSeedInc.Enabled = False
                ' Clearing txtRunName above runs txtRunName_TextChanged, which sets
                ' warnIfReportsExist to True when the text actually changed. This later assignment
                ' makes a Standard choice end with False.
                If selectionChanging Then
                    theModel.warnIfReportsExist = False
                End If

            Case APRuntype.NamedRun
                Me.txtRunName.Text = theModel.namedRunName
                Me.txtNumberOfRuns.Text = ""
                Me.txtSeedInc.Text = ""
                Me.lblRunName.Enabled = True
                Me.lblNumberOfRuns.Enabled = False
                Me.lblSeedInc.Enabled = False
                Me.txtRunName.Enabled = True
                Me.txtNumberOfRuns.Enabled = False
                Me.txtSeedInc.Enabled = False
                If selectionChanging Then
                    theModel.warnIfReportsExist = True
                End If
                Me.txtRunName.Focus()

            Case APRuntype.ConfidenceRun
                Me.txtRunName.Text = theModel.confRunName
                Me.txtNumberOfRuns.Text = theModel.numberOfRuns.ToString
                Me.txtSeedInc.Text = theModel.seedIncrement.ToString
                Me.lblRunName.Enabled = True
                Me.lblNumberOfRuns.Enabled = True
                Me.lblSeedInc.Enabled = True
                Me.txtRunName.Enabled = True
                Me.txtNumberOfRuns.Enabled = True
                Me.txtSeedInc.Enabled = True
                If selectionChanging Then
                    theModel.warnIfReportsExist = True
                End If
                Me.txtRunName.Focus()
        End Select
        Me.modelNode.ignoreChange = False

    End Sub

    '  @ RESULTS OPERATIONS
    Private Sub cmdReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReports.Click
        Dim resultsNode As APModelResultsNode = Me.itsModelResultTreeView.SelectedResultsNode
        If Not IsNothing(resultsNode) Then
            If resultsNode.HasReports Then
                ' Despite its name, path holds the extension of the results folder's parent
                ' directory. For example, a Path ending in run1.sta\x gives ".sta"; the comparison
                ' is case-insensitive, and the gz files are unpacked before the reports open.
                Dim path As String = System.IO.Path.GetExtension(System.IO.Path.GetDirectoryName(resultsNode.Path))
                If path.ToLower = ".sta" Then
                    MiscGlobalConstAndMethods.UnzipGZFilesInPath(resultsNode.Path, MiscGlobalConstAndMethods.GZType.Reports)
                End If
                resultsNode.OpenReports()
            End If
        End If
    End Sub

    Private Sub cmdMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMessage.Click
        Dim resultsNode As APModelResultsNode = Me.itsModelResultTreeView.SelectedResultsNode
        If Not IsNothing(resultsNode) Then
            If resultsNode.HasMessageFile Then
                Dim path As String = System.IO.Path.GetExtension(System.IO.Path.GetDirectoryName(resultsNode.Path))
                If path.ToLower = ".sta" Then
                    MiscGlobalConstAndMethods.UnzipGZFilesInPath(resultsNode.Path, MiscGlobalConstAndMethods.GZType.Message)
                End If
                resultsNode.OpenMessageFile()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Graphs open directly, with no gz unpacking step.
    ''' </summary>
    Private Sub cmdGraphs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGraphs.Click
        Dim resultsNode As APModelResultsNode = Me.itsModelResultTreeView.SelectedResultsNode
        If Not IsNothing(resultsNode) Then
            If resultsNode.HasGraphs Then
                resultsNode.OpenGraphs()
            End If
        End If
    End Sub

    Private Sub cmdGantts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGantts.Click
        Dim resultsNode As APModelResultsNode = Me.itsModelResultTreeView.SelectedResultsNode
        If Not IsNothing(resultsNode) Then
            If resultsNode.HasGantts Then
                Dim path As String = System.IO.Path.GetExtension(System.IO.Path.GetDirectoryName(resultsNode.Path))
                If path.ToLower = ".sta" Then
                    MiscGlobalConstAndMethods.UnzipGZFilesInPath(resultsNode.Path, MiscGlobalConstAndMethods.GZType.Gantt)
                End If
                resultsNode.OpenNewGantts()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each button is enabled only when the selected results node has that kind of output, and
    ''' Gantts also need the Gantt viewer installed. With no node selected, all four buttons are
    ''' disabled.
    ''' </summary>
    Private Sub itsModelResultTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles itsModelResultTreeView.AfterSelect

        Dim resultsNode As APModelResultsNode = Me.itsModelResultTreeView.SelectedResultsNode
        If Not IsNothing(resultsNode) Then

            Me.cmdMessage.Enabled = resultsNode.HasMessageFile
            Me.cmdReports.Enabled = resultsNode.HasReports
            Me.cmdGraphs.Enabled = resultsNode.HasGraphs
            Me.cmdGantts.Enabled = (resultsNode.HasGantts AndAlso Dalrinor.ZalvaNexAP.Common.APEnvironment.SimGanttViewerInstalled)
        Else
            Me.cmdMessage.Enabled = False
            Me.cmdReports.Enabled = False
            Me.cmdGraphs.Enabled = False
            Me.cmdGantts.Enabled = False
        End If

        ' User selections are remembered as PreferredResultsNodeName, and an empty name is stored
        ' when nothing is selected. Selections made while the tree sets IgnoreSelectionChange are
        ' not remembered.
        If Not Me.itsModelResultTreeView.IgnoreSelectionChange AndAlso Not IsNothing(itsModelNode) AndAlso Not IsNothing(itsModelNode.model) Then
            Dim selectedActualTreeNode As TreeNode = Me.itsModelResultTreeView.SelectedNodeAsTreeNode

            If Not IsNothing(selectedActualTreeNode) Then
                Me.itsModelNode.model.PreferredResultsNodeName = selectedActualTreeNode.Name
            Else
                Me.itsModelNode.model.PreferredResultsNodeName = String.Empty
            End If

        End If

    End Sub

    ''' <summary>
    ''' Selects this form's node in the main tree. ignoreTreeSelect is raised only around that
    ''' assignment and cleared in Finally, so it resets even on failure; exceptions are discarded.
    ''' </summary>
    Private Sub APModelForm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' @ select the model node in the MDI tree when we select the form
        Try
            If Not modelNode Is mainForm.MainTreeView.SelectedNode Then
                ignoreTreeSelect = True
                mainForm.MainTreeView.SelectedNode = modelNode
            End If

        Catch ex As Exception

        Finally
            ignoreTreeSelect = False

        End Try
    End Sub

    ''' <summary>
    ''' Stores the combo's text, which is one of the two strings added in the constructor.
    ''' </summary>
    Private Sub cboOutFormat_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOutFormat.SelectedIndexChanged
        If Not IsNothing(modelNode) Then
            modelNode.model.EncodingFormat = Me.cboOutFormat.Text
            modelNode.changed = True
        End If
    End Sub

    ''' <summary>
    ''' Lets RefreshModelFormIfNecessary call itself on the UI thread with its Boolean argument.
    ''' </summary>
    Delegate Sub GenericBool_Delegate(ByVal flag As Boolean)

    ''' <summary>
    ''' Off the UI thread, the call is re-sent through Invoke, which waits for it to finish. The
    ''' Static delegate is created once per form instance. On the UI thread, the work depends on the
    ''' selected tab's caption text.
    ''' </summary>
    Public Sub RefreshModelFormIfNecessary(Optional ByVal ResultsOnly As Boolean = False)

        If Me.modelTabControl.InvokeRequired Then
            Static d As New GenericBool_Delegate(AddressOf RefreshModelFormIfNecessary)
            Me.Invoke(d, New Object() {ResultsOnly})
        Else

            ' @ if the extensions have been changed, then we need to refresh the extension list
            If Not ResultsOnly AndAlso Me.modelTabControl.SelectedTab.Text = "Extensions" Then
                Me.txtExtASIVar.Text = APEnvironment.ASIEnvVar
                APModelNode.PopulateExtensionList(modelNode)

            ElseIf Me.modelTabControl.SelectedTab.Text = "Results" Then
                ' @ check for new results
                Dim preferredResultsNodeName As String = String.Empty
                Try
                    ' The name is read before the refresh, since a refresh that changes the tree
                    ' selection can run itsModelResultTreeView_AfterSelect, which rewrites
                    ' PreferredResultsNodeName. A failed read leaves it empty.
                    preferredResultsNodeName = Me.itsModelNode.model.PreferredResultsNodeName
                Catch exx As Exception
                End Try
                Me.itsModelResultTreeView.RefreshViewIfNeeded()
                Me.itsModelResultsView.RefreshViewIfNeeded()

                ' @ select the node in the model results tree view
                Me.itsModelResultTreeView.AutoSelectPreferredNode(preferredResultsNodeName)

            End If

        End If

    End Sub
End Class
