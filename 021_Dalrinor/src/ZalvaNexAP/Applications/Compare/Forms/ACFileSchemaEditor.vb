' Provides a dialog for editing file schemas: each schema's key fields (with unique and auto-align
' flags), final compare fields, final auto-align setting and non-normalized key field. The list of
' schemas holds separate APFileSchema objects built from ACEnvironment's schemas, and selecting
' one loads it into the field lists through UpdateForFileSchema. Control events route through the
' Initialize* methods, tagged with a ReasonCode, to keep text boxes, list selections and buttons
' in step, while the Initializing flag stops programmatic changes from re-entering those handlers.
' Edits mark a schema Changed and deletions are queued in MyDeleteList. ApplyAllFileSchemaChanges
' then writes both back to ACEnvironment and raises APFileSchemaChanged for each.
Imports ZalvaNexAP.Applications.Common

Namespace ZalvaNexAP.Applications.Compare.Forms
Public Class ACFileSchemaEditor
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The schema selected in lstFileSchemas, and the very object stored in that list, so edits
    ''' through it persist in the list until applied; Nothing when no schema is selected.
    ''' </summary>
    Private MyCurrentFileSchema As APFileSchema = Nothing
    Private MyInitializingFlag As Boolean = False
    ''' <summary>
    ''' File types removed from the list but not yet deleted from ACEnvironment;
    ''' ApplyAllFileSchemaChanges consumes and clears it, and AddFileSchema drops a type from it
    ''' again if the same type is re-added.
    ''' </summary>
    Private MyDeleteList As New ArrayList

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' BeginUpdate/EndUpdate suspend list redraw while it is filled.
        Me.lstFileSchemas.BeginUpdate()

        For Each aFileSchema As APFileSchema In ACEnvironment.APFileSchemas.Values
            ' Each entry is a new APFileSchema built from the environment's schema, so the form
            ' edits these list objects and ApplyFileSchemaChanges later copies them back.
            Me.lstFileSchemas.Items.Add(New APFileSchema(aFileSchema))
        Next

        Me.lstFileSchemas.EndUpdate()
    End Sub

#End Region
    ''' <summary>
    ''' Raised once per applied or deleted file type; theDeletedFlag is True only for types taken
    ''' from the delete list.
    ''' </summary>
    Public Delegate Sub APFileSchemaChangedDelegate(ByVal theFileType As String, ByVal theDeletedFlag As Boolean)

    Public Event APFileSchemaChanged As APFileSchemaChangedDelegate

#Region "File Schema Handling Methods"
    ''' <summary>
    ''' Gets or sets the flag that is used to prevent unwanted event processing during initialization of
    ''' the controls.
    ''' </summary>
    Private Property Initializing() As Boolean
        Get
            Return MyInitializingFlag
        End Get
        Set(ByVal Value As Boolean)
            MyInitializingFlag = Value
        End Set
    End Property


    ''' <summary>
    ''' Enables controls by matching txtFileType against list entries' ToString. Empty text disables
    ''' everything. A match enables field editing and allows Delete only for non-standard types and
    ''' Restore only for standard ones. Unmatched text enables only Add. With TextChanged, a
    ''' matching name selects that schema, which fires lstFileSchemas_SelectedIndexChanged and
    ''' reloads the form, while an unmatched name clears the selection.
    ''' </summary>
    Private Sub InitializeFileSchemaControls(ByVal Why As ReasonCode)
        If Me.txtFileType.Text = String.Empty Then
            Me.cmdAddSchema.Enabled = False
            Me.txtKeyField.Enabled = False
            Me.txtFinalField.Enabled = False
            Me.txtNonNormalField.Enabled = False
            Me.cmdRestoreSchema.Enabled = False
            Me.cmdDeleteSchema.Enabled = False
            Me.lstAllFields.Items.Clear()
        Else
            ' Example: with a schema whose ToString is "INV" in the list, typing "INV" finds it,
            ' while "IN" finds nothing and enables Add.
            Dim aFileSchema As APFileSchema = CType(GetListBoxItem(Me.lstFileSchemas, Me.txtFileType.Text), APFileSchema)
            If Not IsNothing(aFileSchema) Then
                Me.cmdAddSchema.Enabled = False
                Me.txtKeyField.Enabled = True
                Me.txtFinalField.Enabled = True
                Me.txtNonNormalField.Enabled = True
                Me.cmdDeleteSchema.Enabled = Not aFileSchema.StandardAPFileType
                Me.cmdRestoreSchema.Enabled = aFileSchema.StandardAPFileType
                If Why = ReasonCode.TextChanged Then
                    ListBoxSelectItem(Me.lstFileSchemas, Me.txtFileType.Text)
                End If
            Else
                Me.cmdAddSchema.Enabled = True
                Me.txtKeyField.Enabled = False
                Me.txtFinalField.Enabled = False
                Me.txtNonNormalField.Enabled = False
                Me.cmdRestoreSchema.Enabled = False
                Me.cmdDeleteSchema.Enabled = False
                Me.lstAllFields.Items.Clear()
                If Why = ReasonCode.TextChanged Then
                    Me.lstFileSchemas.SelectedIndex = -1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Depends only on the lstAllFields selection: a field already in the key or final list cannot
    ''' be added to it again, while the non-normalized button only overwrites a text box and so
    ''' needs just a selection.
    ''' </summary>
    Private Sub InitializeAddFromAllKeysControls(ByVal Why As ReasonCode)
        If Me.lstAllFields.SelectedIndex > -1 Then
            Me.cmdAddKeyFld1.Enabled = Not ListBoxContainsItem(Me.lstKeyFields, Me.lstAllFields.SelectedItem.ToString)
            Me.cmdAddFinalFld1.Enabled = Not ListBoxContainsItem(Me.lstFinalFields, Me.lstAllFields.SelectedItem.ToString)
            Me.cmdAddNonNormalFld.Enabled = True
        Else
            Me.cmdAddKeyFld1.Enabled = False
            Me.cmdAddFinalFld1.Enabled = False
            Me.cmdAddNonNormalFld.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Syncs the key text box, key list selection and check boxes. ListSelectionChanged copies the
    ''' selected key into the text box and check boxes; TextChanged finds the key whose ToString
    ''' equals the text and selects it; Initialize clears both. Initializing stays set throughout so
    ''' these programmatic changes do not fire this method again.
    ''' </summary>
    Private Sub InitializeKeyFieldControls(ByVal Why As ReasonCode)
        Me.Initializing = True

        Dim theCurrentKey As APFileKey = Nothing

        If Why = ReasonCode.ListSelectionChanged Then
            If Me.lstKeyFields.SelectedIndex > -1 Then
                theCurrentKey = CType(Me.lstKeyFields.SelectedItem, APFileKey)
                Me.txtKeyField.Text = theCurrentKey.ToString
                Me.chkKeyAutoAlign.Checked = theCurrentKey.AutoAlign
                Me.chkKeyUnique.Checked = theCurrentKey.Unique
            Else
                Me.txtKeyField.Text = String.Empty
            End If
        ElseIf Why = ReasonCode.TextChanged Then
            theCurrentKey = CType(GetListBoxItem(Me.lstKeyFields, Me.txtKeyField.Text), APFileKey)
            If Not IsNothing(theCurrentKey) Then
                Me.lstKeyFields.SelectedIndex = Me.lstKeyFields.Items.IndexOf(theCurrentKey)
                Me.chkKeyAutoAlign.Checked = theCurrentKey.AutoAlign
                Me.chkKeyUnique.Checked = theCurrentKey.Unique
            Else
                Me.lstKeyFields.SelectedIndex = -1
            End If
        Else
            Me.txtKeyField.Text = String.Empty
            Me.lstKeyFields.SelectedIndex = -1
        End If

        ' Moving a key needs at least two keys and a selected one.
        Me.cmdKeyUp.Enabled = (Me.lstKeyFields.Items.Count > 1) And (Me.lstKeyFields.SelectedIndex > -1)
        Me.cmdKeyDown.Enabled = Me.cmdKeyUp.Enabled

        Me.chkKeyAutoAlign.Enabled = Not (Me.txtKeyField.Text = String.Empty)
        Me.chkKeyUnique.Enabled = Me.chkKeyAutoAlign.Enabled

        ' With non-empty text, unmatched text enables Add and matched text enables Remove.
        ' Example: text "ACCT" with key "ACCT" selected turns Add off and Remove on. The Remove
        ' button beside the all-fields list also needs lstAllFields to be non-empty.
        If Me.chkKeyAutoAlign.Enabled Then
            Me.cmdAddKeyFld2.Enabled = (Me.lstKeyFields.SelectedIndex <= -1)
            Me.cmdRemoveKeyFld2.Enabled = Not Me.cmdAddKeyFld2.Enabled
            Me.cmdRemoveKeyFld1.Enabled = Me.cmdRemoveKeyFld2.Enabled And (Me.lstAllFields.Items.Count > 0)
        Else
            Me.cmdAddKeyFld2.Enabled = False
            Me.cmdRemoveKeyFld1.Enabled = False
            Me.cmdRemoveKeyFld2.Enabled = False
        End If

        ' The key list may have changed, so the add-from-all buttons are re-evaluated.
        Me.InitializeAddFromAllKeysControls(Why)

        Me.Initializing = False
    End Sub

    ''' <summary>
    ''' Follows the same pattern as InitializeKeyFieldControls, except final fields are plain
    ''' strings with no flags.
    ''' </summary>
    Private Sub InitializeFinalFieldControls(ByVal Why As ReasonCode)
        Me.Initializing = True

        Dim theCurrentFinal As String = String.Empty
        If Why = ReasonCode.ListSelectionChanged Then
            If Me.lstFinalFields.SelectedIndex > -1 Then
                Me.txtFinalField.Text = CType(Me.lstFinalFields.SelectedItem, String)
            Else
                Me.txtFinalField.Text = String.Empty
            End If
        ElseIf Why = ReasonCode.TextChanged Then
            ' CType of Nothing to String stays Nothing, so the IsNothing test detects text that
            ' matches no final field.
            theCurrentFinal = CType(GetListBoxItem(Me.lstFinalFields, Me.txtFinalField.Text), String)
            If Not IsNothing(theCurrentFinal) Then
                Me.lstFinalFields.SelectedIndex = Me.lstFinalFields.Items.IndexOf(theCurrentFinal)
            Else
                Me.lstFinalFields.SelectedIndex = -1
            End If
        Else
            Me.txtFinalField.Text = String.Empty
            Me.lstFinalFields.SelectedIndex = -1
        End If

        ' Final auto-align is only editable once the schema has at least one final field.
        Me.chkFinalAutoAlign.Enabled = (Me.lstFinalFields.Items.Count > 0)

        If Not (Me.txtFinalField.Text = String.Empty) Then
            Me.cmdAddFinalFld2.Enabled = (Me.lstFinalFields.SelectedIndex <= -1)
            Me.cmdRemoveFinalFld2.Enabled = Not Me.cmdAddFinalFld2.Enabled
            Me.cmdRemoveFinalFld1.Enabled = Me.cmdRemoveFinalFld2.Enabled And (Me.lstAllFields.Items.Count > 0)
        Else
            Me.cmdAddFinalFld2.Enabled = False
            Me.cmdRemoveFinalFld1.Enabled = False
            Me.cmdRemoveFinalFld2.Enabled = False
        End If

        Me.Initializing = False
    End Sub

    Private Sub InitializeNonNormalizedKeyFieldControls(ByVal Why As ReasonCode)
        Me.Initializing = True

        ' Remove is offered whenever a non-normalized field is set; the button beside the
        ' all-fields list also needs that list to be non-empty.
        Me.cmdRemoveNonNormalFld2.Enabled = Not (Me.txtNonNormalField.Text = String.Empty)
        Me.cmdRemoveNonNormalFld1.Enabled = Me.cmdRemoveNonNormalFld2.Enabled And (Me.lstAllFields.Items.Count > 0)

        Me.Initializing = False
    End Sub

    ''' <summary>
    ''' A selection loads that schema into every editing control; with no selection
    ''' MyCurrentFileSchema stays Nothing and UpdateForFileSchema clears them.
    ''' </summary>
    Private Sub lstFileSchemas_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFileSchemas.SelectedIndexChanged
        Me.UpdateStatusMessage("")

        Me.MyCurrentFileSchema = Nothing

        If Me.lstFileSchemas.SelectedIndex > -1 Then
            Me.MyCurrentFileSchema = CType(Me.lstFileSchemas.SelectedItem, APFileSchema)
        Else
            Me.MyCurrentFileSchema = Nothing
        End If

        Me.UpdateForFileSchema()
    End Sub

    ''' <summary>
    ''' Every text and list handler below skips its refresh while Initializing is set, because the
    ''' form itself is changing the controls.
    ''' </summary>
    Private Sub txtFileSchema_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFileType.TextChanged
        Me.UpdateStatusMessage("")

        If Not Me.Initializing Then
            Me.InitializeFileSchemaControls(ReasonCode.TextChanged)
        End If
    End Sub

    Private Sub lstAllFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAllFields.SelectedIndexChanged
        Me.UpdateStatusMessage("")

        If Not Me.Initializing Then
            Me.InitializeAddFromAllKeysControls(ReasonCode.ListSelectionChanged)
        End If
    End Sub

    Private Sub txtKeyField_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtKeyField.TextChanged
        Me.UpdateStatusMessage("")

        If Not Me.Initializing Then
            InitializeKeyFieldControls(ReasonCode.TextChanged)
        End If
    End Sub

    Private Sub lstKeyFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstKeyFields.SelectedIndexChanged
        Me.UpdateStatusMessage("")

        If Not Me.Initializing Then
            InitializeKeyFieldControls(ReasonCode.ListSelectionChanged)
        End If
    End Sub

    ''' <summary>
    ''' Moves the selected key one place by removing and reinserting it, then rewrites the schema's
    ''' keys so their order follows the list. Example: keys A,B,C with C selected (index 2) and Up
    ''' pressed: index becomes 1, C is removed and reinserted at 1 giving A,C,B, and C stays
    ''' selected.
    ''' </summary>
    Private Sub cmdKeyUpDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdKeyDown.Click, cmdKeyUp.Click
        Dim theKeyIndex As Integer = Me.lstKeyFields.SelectedIndex

        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True

        ' Up on the first key or Down on the last is a no-op, although Apply has already been
        ' enabled.
        If sender Is Me.cmdKeyUp AndAlso theKeyIndex = 0 Then
            Exit Sub
        ElseIf sender Is Me.cmdKeyDown AndAlso theKeyIndex = Me.lstKeyFields.Items.Count - 1 Then
            Exit Sub
        End If

        If sender Is Me.cmdKeyUp Then
            theKeyIndex -= 1
        Else
            theKeyIndex += 1
        End If

        Dim theSelectedKey As APFileKey

        ' Initializing suppresses lstKeyFields_SelectedIndexChanged while the item is removed,
        ' reinserted and reselected.
        Me.Initializing = True
        theSelectedKey = CType(Me.lstKeyFields.SelectedItem, APFileKey)
        Me.lstKeyFields.Items.Remove(theSelectedKey)
        Me.lstKeyFields.Items.Insert(theKeyIndex, theSelectedKey)

        Me.lstKeyFields.SelectedIndex = theKeyIndex
        Me.UpdateFileSchemaKeyFields()

        Me.Initializing = False
    End Sub

    ''' <summary>
    ''' One button takes the field selected in lstAllFields, the other the typed text; the current
    ''' check box states become the new key's flags.
    ''' </summary>
    Private Sub cmdAddKeyFld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddKeyFld1.Click, cmdAddKeyFld2.Click
        Dim theNewField As String

        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True

        If sender Is Me.cmdAddKeyFld1 Then
            theNewField = CStr(Me.lstAllFields.SelectedItem)
        Else
            theNewField = Me.txtKeyField.Text
        End If

        Me.AddNewField(theNewField, True, Me.chkKeyUnique.Checked, Me.chkKeyAutoAlign.Checked)
    End Sub

    ''' <summary>
    ''' Writes both check boxes onto the key matching the key text box and marks the schema Changed.
    ''' Nothing is stored while controls are being filled, or when the text matches no key, in which
    ''' case the boxes only affect the next add.
    ''' </summary>
    Private Sub chkKeyAutoAlignAndUnique_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKeyAutoAlign.CheckedChanged, chkKeyUnique.CheckedChanged
        If Me.Initializing Then Exit Sub

        Dim theCurrentKey As APFileKey = CType(GetListBoxItem(Me.lstKeyFields, Me.txtKeyField.Text), APFileKey)

        Me.UpdateStatusMessage("")

        If Not IsNothing(theCurrentKey) Then
            theCurrentKey.AutoAlign = Me.chkKeyAutoAlign.Checked
            theCurrentKey.Unique = Me.chkKeyUnique.Checked
            If Not IsNothing(Me.MyCurrentFileSchema) Then
                Me.MyCurrentFileSchema.Changed = True
            End If
            Me.cmdApply.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Removes the key whose ToString equals the text box, rewrites the schema's keys, then
    ''' refreshes as for a text change, so the same name can be added again.
    ''' </summary>
    Private Sub cmdRemoveKeyFld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveKeyFld1.Click, cmdRemoveKeyFld2.Click
        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True
        Me.RemoveListBoxItem(Me.lstKeyFields, Me.txtKeyField.Text)
        Me.UpdateFileSchemaKeyFields()
        Me.InitializeKeyFieldControls(ReasonCode.TextChanged)
    End Sub

    Private Sub txtFinalField_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFinalField.TextChanged
        Me.UpdateStatusMessage("")

        If Not Me.Initializing Then
            Me.InitializeFinalFieldControls(ReasonCode.TextChanged)
        End If
    End Sub

    Private Sub lstFinalFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstFinalFields.SelectedIndexChanged
        Me.UpdateStatusMessage("")

        If Not Me.Initializing Then
            Me.InitializeFinalFieldControls(ReasonCode.ListSelectionChanged)
        End If
    End Sub

    ''' <summary>
    ''' Stores the flag directly on the selected schema, except while UpdateForFileSchema is loading
    ''' it.
    ''' </summary>
    Private Sub chkFinalAutoAlign_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkFinalAutoAlign.CheckedChanged
        Me.UpdateStatusMessage("")

        If Not Me.Initializing Then
            If Not IsNothing(Me.MyCurrentFileSchema) Then
                Me.cmdApply.Enabled = True

                Me.MyCurrentFileSchema.FinalAutoAlign = Me.chkFinalAutoAlign.Checked
            End If
        End If

    End Sub

    ''' <summary>
    ''' Adds as a final field; AddNewField also takes the name out of the key list if it is there.
    ''' </summary>
    Private Sub cmdAddFinalFld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddFinalFld1.Click, cmdAddFinalFld2.Click
        Dim theNewField As String

        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True

        If sender Is Me.cmdAddFinalFld1 Then
            theNewField = CStr(Me.lstAllFields.SelectedItem)
        Else
            theNewField = Me.txtFinalField.Text
        End If

        Me.AddNewField(theNewField, False)
    End Sub

    Private Sub cmdRemoveFinalFld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveFinalFld1.Click, cmdRemoveFinalFld2.Click
        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True
        Me.RemoveListBoxItem(Me.lstFinalFields, Me.txtFinalField.Text)
        Me.UpdateFileSchemaFinalFields()
        Me.InitializeFinalFieldControls(ReasonCode.TextChanged)
    End Sub

    ''' <summary>
    ''' Typing writes straight to the current schema, except while the form is loading or clearing
    ''' it.
    ''' </summary>
    Private Sub txtNonNormalField_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtNonNormalField.TextChanged
        Me.UpdateStatusMessage("")

        If (Not IsNothing(Me.MyCurrentFileSchema)) AndAlso Not Me.Initializing Then
            Me.MyCurrentFileSchema.NonNormalizedKeyField = Me.txtNonNormalField.Text
        End If

        If Not Me.Initializing Then
            Me.InitializeNonNormalizedKeyFieldControls(ReasonCode.TextChanged)
        End If
    End Sub

    Private Sub cmdAddNonNormalFld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddNonNormalFld.Click
        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True
        ' The TextChanged handler then stores this value on the current schema.
        Me.txtNonNormalField.Text = Me.lstAllFields.SelectedItem.ToString
    End Sub

    Private Sub cmdRemoveNonNormalFld_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRemoveNonNormalFld1.Click, cmdRemoveNonNormalFld2.Click
        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True
        ' Clearing the text box clears the schema's value the same way, through TextChanged.
        Me.txtNonNormalField.Text = String.Empty
    End Sub

    Private Sub cmdAddSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAddSchema.Click
        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True
        ' Add is only enabled when txtFileType matches no listed schema, so this never duplicates
        ' an entry.
        Me.AddFileSchema()
    End Sub

    ''' <summary>
    ''' Builds the defaults for the typed file type and, only if they differ, copies them into the
    ''' selected list object, marks it Changed and reloads the controls. The restored message
    ''' appears even when nothing differed.
    ''' </summary>
    Private Sub cmdRestoreSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreSchema.Click
        Dim oDefaultSchema As APFileSchema = ACEnvironment.CreateDefaultFileSchema(Me.txtFileType.Text)

        If Not IsNothing(oDefaultSchema) Then
            If Not APFileSchema.Identical(oDefaultSchema, Me.MyCurrentFileSchema) Then
                APFileSchema.CopyFileSchema(oDefaultSchema, Me.MyCurrentFileSchema)
                Me.MyCurrentFileSchema.Changed = True
                Me.UpdateForFileSchema()
                Me.cmdApply.Enabled = True
            End If
            Me.UpdateStatusMessage(APMessages.FileSchemaRestored(Me.txtFileType.Text))
        Else
            Me.UpdateStatusMessage("Unable to Restore the File Schema, Default Setting were not found.")
        End If
    End Sub

    ''' <summary>
    ''' Queues the type for deletion at apply time and drops it from the list; clearing txtFileType
    ''' then disables the editing controls through its TextChanged handler.
    ''' </summary>
    Private Sub cmdDeleteSchema_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteSchema.Click
        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = True

        If Not IsNothing(Me.MyCurrentFileSchema) Then
            Me.MyDeleteList.Add(Me.MyCurrentFileSchema.FileType)
            Me.RemoveListBoxItem(Me.lstFileSchemas, Me.MyCurrentFileSchema.FileType)
            Me.txtFileType.Text = String.Empty
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Me.UpdateStatusMessage("")
        ' Applies pending changes as Apply does, but leaves cmdApply's enabled state as it is.
        Me.ApplyAllFileSchemaChanges()
    End Sub

    Private Sub cmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdApply.Click
        Me.UpdateStatusMessage("")
        Me.cmdApply.Enabled = False
        Me.ApplyAllFileSchemaChanges()
    End Sub

    ''' <summary>
    ''' After confirmation, resets each standard schema in the list to its defaults and marks it
    ''' Changed when it differed; non-standard schemas are left alone. The progress bar counts every
    ''' list entry, and the selected schema's controls are reloaded only if it is Changed.
    ''' </summary>
    Private Sub cmdRestoreAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRestoreAllSchemas.Click
        Dim oDefaultSchema, oCurrentSchema As APFileSchema

        Me.UpdateStatusMessage("")

        If MsgBox("Are you sure you want to restore all File Schemas to there original default Settings?", MsgBoxStyle.YesNo, "Restore all File Schemas") = MsgBoxResult.Yes Then
            Me.MyProgressBar.Value = 0
            Me.MyProgressBar.Maximum = Me.lstFileSchemas.Items.Count
            Me.MyProgressBar.Visible = True

            ' The typed loop variable casts each list item to APFileSchema.
            For Each oCurrentSchema In Me.lstFileSchemas.Items
                Me.MyProgressBar.Value += 1
                If oCurrentSchema.StandardAPFileType Then
                    oDefaultSchema = ACEnvironment.CreateDefaultFileSchema(oCurrentSchema.FileType)
                    If Not APFileSchema.Identical(oDefaultSchema, oCurrentSchema) Then
                        APFileSchema.CopyFileSchema(oDefaultSchema, oCurrentSchema)
                        oCurrentSchema.Changed = True
                    End If
                End If
            Next

            Me.cmdApply.Enabled = True

            If Not IsNothing(Me.MyCurrentFileSchema) AndAlso Me.MyCurrentFileSchema.Changed Then
                Me.UpdateForFileSchema()
            End If

            Me.UpdateStatusMessage("All file schemas have been restored to their original default settings.")
            Me.MyProgressBar.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Compares by ToString and returns True on the first match.
    ''' </summary>
    Private Function ListBoxContainsItem(ByVal theList As ListBox, ByVal theItem As String) As Boolean
        Dim theCurrentItem As Object

        For Each theCurrentItem In theList.Items
            If theCurrentItem.ToString = theItem Then
                ListBoxContainsItem = True
                Exit Function
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns the first item whose ToString equals theItem, or Nothing. This maps text box
    ''' contents to keys, final field strings and schemas.
    ''' </summary>
    Private Function GetListBoxItem(ByVal theList As ListBox, ByVal theItem As String) As Object
        Dim theCurrentItem As Object = Nothing

        For Each theCurrentItem In theList.Items
            If theCurrentItem.ToString = theItem Then
                GetListBoxItem = theCurrentItem
                Exit Function
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Removes only the first match; leaving the loop right away matters because changing Items
    ''' invalidates the running For Each.
    ''' </summary>
    Private Sub RemoveListBoxItem(ByVal theList As ListBox, ByVal theItem As String)
        Dim theCurrentItem As Object

        For Each theCurrentItem In theList.Items
            If theCurrentItem.ToString = theItem Then
                theList.Items.Remove(theCurrentItem)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Selects the first match; with no match the current selection is left unchanged.
    ''' </summary>
    Private Sub ListBoxSelectItem(ByVal theList As ListBox, ByVal theItem As String)
        Dim theCurrentItem As Object

        For Each theCurrentItem In theList.Items
            If theCurrentItem.ToString = theItem Then
                theList.SelectedIndex = theList.Items.IndexOf(theCurrentItem)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' Empties the lists and text boxes under Initializing. MyCurrentFileSchema already points to
    ''' the new schema here, so without the guard txtNonNormalField's handler would write an empty
    ''' value into it before UpdateForFileSchema reads it.
    ''' </summary>
    Private Sub ClearForFileSchemaSelectionChange()
        Me.Initializing = True

        Me.lstAllFields.Items.Clear()
        Me.lstKeyFields.Items.Clear()
        Me.lstFinalFields.Items.Clear()

        Me.txtKeyField.Text = String.Empty
        Me.txtFinalField.Text = String.Empty
        Me.txtNonNormalField.Text = String.Empty

        Me.Initializing = False
    End Sub

    ''' <summary>
    ''' Rebuilds the schema's keys from the list box in order, so after any add, remove or move the
    ''' list is what the schema holds.
    ''' </summary>
    Private Sub UpdateFileSchemaKeyFields()
        If Not IsNothing(Me.MyCurrentFileSchema) Then
            Dim theKey As APFileKey

            Me.MyCurrentFileSchema.ClearAllKeys()

            For Each theKey In Me.lstKeyFields.Items
                Me.MyCurrentFileSchema.AddKey(theKey)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the schema's final compare fields from the list box in order.
    ''' </summary>
    Private Sub UpdateFileSchemaFinalFields()
        If Not IsNothing(Me.MyCurrentFileSchema) Then
            Dim theField As String

            Me.MyCurrentFileSchema.ClearAllFinalFields()

            For Each theField In Me.lstFinalFields.Items
                Me.MyCurrentFileSchema.AddFinalCompareField(theField)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Creates a non-standard schema named from txtFileType and marks it Changed so Apply writes
    ''' it. It also drops the type from the delete list so a deleted-then-re-added type survives
    ''' Apply. Selecting it fires SelectedIndexChanged, which loads it.
    ''' </summary>
    Private Sub AddFileSchema()
        Me.MyCurrentFileSchema = New APFileSchema(Me.txtFileType.Text, False)
        Me.MyCurrentFileSchema.Changed = True

        Me.MyDeleteList.Remove(Me.MyCurrentFileSchema.FileType)

        Me.lstFileSchemas.Items.Add(Me.MyCurrentFileSchema)
        Me.ListBoxSelectItem(Me.lstFileSchemas, Me.MyCurrentFileSchema.FileType)
    End Sub

    ''' <summary>
    ''' Clears the controls, fills them from MyCurrentFileSchema, then runs every Initialize* method
    ''' with Initialize so the buttons match the new content.
    ''' </summary>
    Private Sub UpdateForFileSchema()
        Me.ClearForFileSchemaSelectionChange()

        If Not IsNothing(Me.MyCurrentFileSchema) Then
            Me.Initializing = True
            ' Guarded because txtFileType's TextChanged would otherwise reselect the schema while
            ' this selection change is still being handled.
            Me.txtFileType.Text = Me.MyCurrentFileSchema.ToString
            Me.Initializing = False

            Dim theNewALLField As String
            Me.lstAllFields.BeginUpdate()
            For Each theNewALLField In Me.MyCurrentFileSchema.AllFields
                Me.lstAllFields.Items.Add(theNewALLField)
            Next
            Me.lstAllFields.EndUpdate()

            Dim theNewKey As APFileKey
            Me.lstKeyFields.BeginUpdate()
            For Each theNewKey In Me.MyCurrentFileSchema.AllKeys
                Me.lstKeyFields.Items.Add(theNewKey)
            Next
            Me.lstKeyFields.EndUpdate()

            Dim theNewFieldToCompare As String
            Me.lstFinalFields.BeginUpdate()
            For Each theNewFieldToCompare In Me.MyCurrentFileSchema.FinalCompareFields
                Me.lstFinalFields.Items.Add(theNewFieldToCompare)
            Next
            Me.lstFinalFields.EndUpdate()

            ' The guard keeps chkFinalAutoAlign_CheckedChanged from enabling Apply merely because
            ' a schema was loaded.
            Me.Initializing = True
            Me.chkFinalAutoAlign.Checked = Me.MyCurrentFileSchema.FinalAutoAlign
            Me.Initializing = False

            ' Not guarded: the TextChanged handler writes the same value back to the schema and
            ' refreshes the remove buttons.
            Me.txtNonNormalField.Text = Me.MyCurrentFileSchema.NonNormalizedKeyField
        Else
            Me.txtNonNormalField.Text = String.Empty
        End If

        Me.InitializeFileSchemaControls(ReasonCode.Initialize)
        Me.InitializeKeyFieldControls(ReasonCode.Initialize)
        Me.InitializeFinalFieldControls(ReasonCode.Initialize)
        Me.InitializeNonNormalizedKeyFieldControls(ReasonCode.Initialize)
        Me.InitializeAddFromAllKeysControls(ReasonCode.Initialize)
    End Sub

    ''' <summary>
    ''' Adds the name to one list and removes it from the other, so it ends up in only one of them,
    ''' then rewrites both schema lists. The list added to is refreshed as ListSelectionChanged so
    ''' its text box shows the new item, and the other as TextChanged so its selection re-matches
    ''' its own text. Example: adding "DATE" as a key selects it and sets txtKeyField to "DATE"; the
    ''' final controls rematch txtFinalField against the shortened final list.
    ''' </summary>
    Private Sub AddNewField(ByVal theFieldName As String, ByVal IsKeyField As Boolean, Optional ByVal theUniqueFlag As Boolean = False, Optional ByVal theAutoAlignFlag As Boolean = False)
        'When a New Field is Added it is done through a click on a button. We want to be sure that
        'The proper controls are updated because of this. To get properly updated the controls have
        'to fire a click or a text change event. Because of this the following code is put in place.
        Dim Why(1) As ReasonCode

        Me.Initializing = True
        If IsKeyField Then
            Me.lstKeyFields.Items.Add(New APFileKey(theFieldName, theUniqueFlag, theAutoAlignFlag))
            Me.lstKeyFields.SelectedIndex = Me.lstKeyFields.Items.Count - 1
            Me.RemoveListBoxItem(Me.lstFinalFields, theFieldName)
            Why(0) = ReasonCode.ListSelectionChanged
            Why(1) = ReasonCode.TextChanged
        Else
            Me.lstFinalFields.Items.Add(theFieldName)
            Me.lstFinalFields.SelectedIndex = Me.lstFinalFields.Items.Count - 1
            Me.RemoveListBoxItem(Me.lstKeyFields, theFieldName)
            Why(0) = ReasonCode.TextChanged
            Why(1) = ReasonCode.ListSelectionChanged
        End If

        Me.UpdateFileSchemaFinalFields()
        Me.UpdateFileSchemaKeyFields()
        Me.Initializing = False

        Me.InitializeKeyFieldControls(Why(0))
        Me.InitializeFinalFieldControls(Why(1))
    End Sub

    ''' <summary>
    ''' Runs two passes: each Changed schema in the list is copied to the environment, then each
    ''' queued type is deleted and announced with the deleted flag. The progress bar maximum counts
    ''' both passes. Clearing the queue keeps a later Apply from deleting the same types again.
    ''' </summary>
    Private Sub ApplyAllFileSchemaChanges()
        Dim theCurrentSchema As APFileSchema = Nothing
        Dim theFileTypeToDelete As String

        Me.MyProgressBar.Value = 0
        Me.MyProgressBar.Maximum = Me.lstFileSchemas.Items.Count + Me.MyDeleteList.Count
        Me.MyProgressBar.Visible = True

        For Each theCurrentSchema In Me.lstFileSchemas.Items
            Me.MyProgressBar.Value += 1
            If theCurrentSchema.Changed Then
                Me.ApplyFileSchemaChanges(theCurrentSchema)
            End If
        Next

        For Each theFileTypeToDelete In Me.MyDeleteList
            Me.MyProgressBar.Value += 1
            ACEnvironment.DeleteAPFileSchema(theFileTypeToDelete)
            RaiseEvent APFileSchemaChanged(theFileTypeToDelete, True)
        Next

        Me.MyDeleteList.Clear()
        Me.MyProgressBar.Visible = False
    End Sub

    ''' <summary>
    ''' Copies into the environment's existing schema for the file type if there is one, otherwise
    ''' adds a new APFileSchema built from the source. Changed is cleared either way so the next
    ''' Apply skips it, and listeners get the event with the deleted flag False.
    ''' </summary>
    Private Sub ApplyFileSchemaChanges(ByRef Source As APFileSchema)
        Dim theDestinationSchema As APFileSchema = ACEnvironment.GetAPFileSchema(Source.FileType)

        If Not IsNothing(theDestinationSchema) Then
            APFileSchema.CopyFileSchema(Source, theDestinationSchema)
            Source.Changed = False
            theDestinationSchema.Changed = False
        Else
            theDestinationSchema = New APFileSchema(Source)
            ACEnvironment.AddAPFileSchema(theDestinationSchema)
            Source.Changed = False
        End If

        RaiseEvent APFileSchemaChanged(Source.FileType, False)
    End Sub

    Private Sub UpdateStatusMessage(Optional ByVal theMessage As String = "")
        Me.StatusMessage.Text = theMessage
    End Sub
#End Region

    ''' <summary>
    ''' Tells the Initialize* methods what drove the refresh: TextChanged selects the list item
    ''' matching the text, ListSelectionChanged copies the selection into the text box, and
    ''' Initialize resets both.
    ''' </summary>
    Public Enum ReasonCode
        TextChanged
        ListSelectionChanged
        Initialize
    End Enum


End Class
End Namespace
