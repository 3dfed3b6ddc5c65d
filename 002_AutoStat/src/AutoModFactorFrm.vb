' Provides a modeless window for defining factors of an AutoMod model, or for editing an existing
' factor, by choosing a system, an entity type, one or more entities, an attribute and a name.
' Windows are opened only through the shared Display method, which keeps a registry so that a
' factor already open for editing brings its window forward instead of opening a second one.
' Selection cascades from system to entity type to entities and attributes, and each step
' regenerates the default name while auto-naming is on. Both OK buttons run DefinitionValid,
' EditOK and CreateNewFactor in that order, and each step can stop the ones after it. The window
' closes itself when the model closes or when its edited factor is deleted.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Windows.Forms

Public Class AutoModFactorFrm
    Implements IFactorDefinition

    ''' <summary>
    ''' Holds every window opened by Display; FormClosing removes entries, and EditDialog searches
    ''' it.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of AutoModFactorFrm)
    ''' <summary>
    ''' Holds the factor being edited, or Nothing for a new-factor window; CreateNewFactor clears it
    ''' before it applies changes.
    ''' </summary>
    Private m_EditFactor As AMFactor = Nothing
    ''' <summary>
    ''' True while the name is blank or equal to DefaultName, so selection changes may overwrite it;
    ''' txtName_TextChanged recomputes it on every edit.
    ''' </summary>
    Private m_AutoNaming As Boolean = True
    ''' <summary>
    ''' While True, the shared entity and attribute handler skips renaming, so a cascade
    ''' repopulating the lists yields a single name update.
    ''' </summary>
    Private m_AutoSelectInProgress As Boolean = True

    ''' <summary>
    ''' The system list must be filled before the edit factor is applied, because its first
    ''' selection fires the cascade that fills the lists InitForFactorEdit selects from.
    ''' </summary>
    Private Sub New(Optional ByVal theFactor As AMFactor = Nothing)
        InitializeComponent()
        InitializeSystemList()
        InitForFactorEdit(theFactor)
    End Sub

    ''' <summary>
    ''' The shared events are subscribed here and unsubscribed in FormClosing, so a closed window
    ''' stops receiving model-closed and factor-deleted notifications.
    ''' </summary>
    Private Sub AutoModFactorFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        AddHandler FactorContainer.OnFactorDeleted, AddressOf FactorDeleted_Handler
    End Sub

    Private Sub AutoModFactorFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler
        RemoveHandler FactorContainer.OnFactorDeleted, AddressOf FactorDeleted_Handler
    End Sub

    ''' <summary>
    ''' For an existing factor, a window already editing that exact instance is restored if
    ''' minimized and activated. Otherwise a new window is registered and shown modelessly. Because
    ''' the reuse check needs a factor, calls without one always open a new window.
    ''' </summary>
    Public Shared Sub Display(Optional ByVal theFactor As AMFactor = Nothing)

        If Not IsNothing(theFactor) Then
            Dim openDialog As AutoModFactorFrm = EditDialog(theFactor)
            If Not IsNothing(openDialog) Then
                If openDialog.WindowState = FormWindowState.Minimized Then
                    openDialog.WindowState = FormWindowState.Normal
                End If

                openDialog.Activate()
                Exit Sub
            End If
        End If

        Dim frm As New AutoModFactorFrm(theFactor)
        OpenDialogs.Add(frm)
        frm.Show()
    End Sub

    ''' <summary>
    ''' Performs a linear search comparing by reference, so a different factor object with equal
    ''' values does not match; returns Nothing when no window is found.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theFactor As AMFactor) As AutoModFactorFrm
        Get
            For Each dialog As AutoModFactorFrm In OpenDialogs
                If theFactor Is dialog.m_EditFactor Then
                    Return dialog
                End If
            Next

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Each assignment fires the selection handlers, which refill the next list before it is used.
    ''' Setting the system refills the entity types, and setting the entity type refills the
    ''' entities and attributes. This order must be kept, since each item can only be selected once
    ''' its list has been filled.
    ''' </summary>
    Private Sub InitForFactorEdit(ByVal theFactor As AMFactor)

        If Not IsNothing(theFactor) Then
            m_EditFactor = theFactor
            lstSystem.SelectedItem = theFactor.System
            cboEntity.SelectedItem = theFactor.EntityType
            ' The entity list supports multiple selection, and in that mode setting SelectedItem
            ' adds to the current selection, so the cascade's default pick is cleared first.
            lstEntity.SelectedItems.Clear()
            lstEntity.SelectedItem = theFactor.Entity
            lstAttribute.SelectedItem = theFactor.Attribute
            ' The name is set last because the cascade handlers replace it with DefaultName.
            ' TextChanged then turns auto-naming off unless the stored name equals the default.
            If Me.txtName.Text <> theFactor.Name Then
                Me.txtName.Text = theFactor.Name
            End If
        End If
    End Sub

    ''' <summary>
    ''' Selecting index 0 fires lstSystem_SelectedIndexChanged, which fills the entity types,
    ''' entities, attributes and the default name.
    ''' </summary>
    Private Sub InitializeSystemList()
        lstSystem.BeginUpdate()
        Dim entity As ASEntity
        For Each entity In ASModel.AutoModModel.Definition.Systems().Values
            lstSystem.Items.Add(entity)
        Next

        If lstSystem.Items.Count > 0 Then
            lstSystem.SelectedIndex = 0
        End If
        lstSystem.EndUpdate()
    End Sub

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Matches the deleted factors against the edited one by reference and closes on the first
    ''' match.
    ''' </summary>
    Private Sub FactorDeleted_Handler(ByVal theFactors As List(Of Object))
        If Not IsNothing(m_EditFactor) Then
            For Each fac As Factor In theFactors
                If fac Is m_EditFactor Then
                    Me.Close()
                    Exit Sub
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Entity types are listed only for AutoMod models. Selecting index 0 runs the cboEntity
    ''' handler nested inside this one, so the entities and attributes are filled before the name is
    ''' regenerated below.
    ''' </summary>
    Private Sub lstSystem_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstSystem.SelectedIndexChanged
        Me.AutoSelectInProgress = True
        cboEntity.BeginUpdate()
        cboEntity.Items.Clear()

        If ASModel.Type = ASModel.ModelType.AutoMod AndAlso lstSystem.SelectedIndex >= 0 Then
            Dim model As AMModel = CType(ASModel.Model, AMModel)
            Dim entity As AMString
            For Each entity In model.Definition.FactorEntityTypesForSystem(CType(lstSystem.SelectedItem, ASEntity))
                cboEntity.Items.Add(entity)
            Next
        End If

        If cboEntity.Items.Count > 0 Then
            cboEntity.SelectedIndex = 0
        End If
        cboEntity.EndUpdate()

        If AutoNaming Then
            Me.txtName.Text = Me.DefaultName
        End If

        Me.AutoSelectInProgress = False
    End Sub

    Private Sub cboEntity_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEntity.SelectedIndexChanged
        ' Saves the flag and restores it at the end, because this handler runs both nested inside
        ' the system handler, where the flag is True, and directly from a user change, where it is
        ' False.
        Dim progress As Boolean = Me.AutoSelectInProgress
        Me.AutoSelectInProgress = True
        lstEntity.BeginUpdate()
        lstAttribute.BeginUpdate()
        lstEntity.Items.Clear()
        lstAttribute.Items.Clear()

        If ASModel.Type = ASModel.ModelType.AutoMod AndAlso lstSystem.SelectedIndex >= 0 AndAlso cboEntity.SelectedIndex >= 0 Then
            Dim model As AMModel = CType(ASModel.Model, AMModel)
            Dim entity As ASEntity
            For Each entity In model.Definition.FactorEntitiesForType(CType(lstSystem.SelectedItem, ASEntity), CType(cboEntity.SelectedItem, AMString))
                lstEntity.Items.Add(entity)
            Next

            If lstEntity.Items.Count > 0 Then
                lstEntity.SelectedIndex = 0
            End If
            lstEntity.EndUpdate()

            Dim attr As AMString
            For Each attr In model.Definition.AttributesForType(CType(lstSystem.SelectedItem, ASEntity), CType(cboEntity.SelectedItem, AMString))
                lstAttribute.Items.Add(attr)
            Next

            If lstAttribute.Items.Count > 0 Then
                lstAttribute.SelectedIndex = 0
            End If
        End If

        lstAttribute.EndUpdate()
        lstEntity.EndUpdate()

        If AutoNaming Then
            Me.txtName.Text = Me.DefaultName
        End If

        Me.AutoSelectInProgress = progress
    End Sub

    ''' <summary>
    ''' Skipped during a cascade, since the cascade handlers set the name themselves; a user
    ''' changing the entity or attribute selection regenerates it here.
    ''' </summary>
    Private Sub lstEntity_lstAttribute_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstAttribute.SelectedIndexChanged, lstEntity.SelectedIndexChanged
        If Not AutoSelectInProgress AndAlso AutoNaming Then
            Me.txtName.Text = Me.DefaultName
        End If
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' AndAlso stops at the first False, so an invalid name or a declined delete confirmation
        ' leaves the model untouched.
        If Me.DefinitionValid AndAlso Me.EditOK AndAlso Me.CreateNewFactor Then
            Me.Close()
        End If

    End Sub

    Private Sub btnOkNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOkNew.Click
        If Me.DefinitionValid AndAlso Me.EditOK AndAlso Me.CreateNewFactor Then
            ' An emptied name switches auto-naming back on through TextChanged. Since
            ' CreateNewFactor cleared the edit factor, the window now behaves as a new-factor
            ' window.
            Me.txtName.Text = String.Empty
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        AutoStatHelp.DisplayHelp(71)

    End Sub

    Private Sub txtName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtName.TextChanged
        ' Example: with default "S:A:X", typing "S:A:X" or only spaces keeps auto-naming on, while
        ' "Util" turns it off until the text is cleared.
        AutoNaming = (Trim(txtName.Text) = String.Empty OrElse _
            Trim(txtName.Text) = Me.DefaultName)

    End Sub

    Private Property AutoSelectInProgress() As Boolean
        Get
            Return m_AutoSelectInProgress
        End Get
        Set(ByVal value As Boolean)
            m_AutoSelectInProgress = value
        End Set
    End Property

    Private Property AutoNaming() As Boolean
        Get
            Return m_AutoNaming
        End Get
        Set(ByVal value As Boolean)
            m_AutoNaming = value
        End Set
    End Property

    ''' <summary>
    ''' Builds "System:Entity:Attribute". When several entities are selected, the entity part is the
    ''' placeholder "&lt;ENTITY&gt;", which NamesOK and CreateNewFactor replace for each entity.
    ''' Example: system S, entities A and B, attribute X gives "S:&lt;ENTITY&gt;:X", which becomes
    ''' "S:A:X" and "S:B:X". The result is empty unless all three lists have a selection.
    ''' </summary>
    Private ReadOnly Property DefaultName() As String
        Get
            Dim retStr As String = String.Empty
            If lstSystem.SelectedIndex >= 0 AndAlso lstEntity.SelectedIndices.Count > 0 AndAlso lstAttribute.SelectedIndex >= 0 Then
                retStr = lstSystem.SelectedItem.ToString & ":"
                If lstEntity.SelectedIndices.Count > 1 Then
                    retStr &= "<ENTITY>:"
                Else
                    retStr &= lstEntity.SelectedItem.ToString & ":"
                End If
                retStr &= lstAttribute.SelectedItem.ToString
            Else
                Return String.Empty
            End If

            Return retStr
        End Get
    End Property

    ''' <summary>
    ''' Always False for a new factor. System and entity are compared by reference, the attribute by
    ''' its text. With several entities selected, the entity counts as unchanged as long as the
    ''' original entity is among them. An attribute must be selected, which DefinitionValid checks
    ''' before this runs from the OK handlers.
    ''' </summary>
    Private Function FactorDefinitionChanging() As Boolean
        If IsNothing(m_EditFactor) Then
            Return False
        End If

        If m_EditFactor.System IsNot lstSystem.SelectedItem Then
            Return True
        End If

        If lstEntity.SelectedItems.Count > 1 Then
            Dim found As Boolean = False
            For Each ent As ASEntity In lstEntity.SelectedItems
                If ent Is m_EditFactor.Entity Then
                    found = True
                    Exit For
                End If
            Next
            If Not found Then
                Return True
            End If
        ElseIf m_EditFactor.Entity IsNot lstEntity.SelectedItem Then
            Return True
        End If

        If m_EditFactor.Attribute.ToString <> lstAttribute.SelectedItem.ToString Then
            Return True
        End If

        Return False

    End Function

#Region "IFactorDefinition"

    ''' <summary>
    ''' A changing definition makes CreateNewFactor delete the edited factor, so any dependents are
    ''' listed and confirmed first. Any answer but Yes cancels the change. When there are no
    ''' dependents, the change goes ahead without asking.
    ''' </summary>
    Private ReadOnly Property EditOK() As Boolean Implements IFactorDefinition.EditOK
        Get
            'determine if any factors will be deleted by this change
            If Not IsNothing(m_EditFactor) AndAlso FactorDefinitionChanging() Then

                Dim liDeps As List(Of Object) = FactorContainer.Dependencies(m_EditFactor, False)
                Dim frmDlg As ConfirmDeleteFrm
                Dim dlgRes As DialogResult

                If liDeps.Count > 0 Then
                    frmDlg = New ConfirmDeleteFrm(liDeps)
                    dlgRes = frmDlg.ShowDialog()
                    frmDlg.Dispose()

                    If dlgRes <> Windows.Forms.DialogResult.Yes Then
                        Return False
                    End If
                End If
            End If

            Return True
        End Get
    End Property

    ''' <summary>
    ''' Shows a message only for the first failing check and returns False; NamesOK shows its own
    ''' message for a duplicate name.
    ''' </summary>
    Private ReadOnly Property DefinitionValid() As Boolean Implements IFactorDefinition.DefinitionValid
        Get
            Dim valid As Boolean = False
            Dim trimmedName As String = Trim(txtName.Text)

            'confirm Name field has a unique, valid value
            If trimmedName <> String.Empty Then
                'warn if name already exists
                If Me.NamesOK = True Then
                    'check for changes necessary to create factors
                    If lstSystem.SelectedIndex < 0 Then
                        MsgBox("A system must be selected.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    ElseIf cboEntity.SelectedIndex < 0 OrElse lstEntity.SelectedIndex < 0 Then
                        MsgBox("An entity must be selected.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    ElseIf lstAttribute.SelectedIndex < 0 Then
                        MsgBox("An attribute must be selected.", MsgBoxStyle.Exclamation, "Invalid Selection")
                    Else
                        valid = True
                    End If
                End If
            Else
                MsgBox("The Name cannot be empty.", MsgBoxStyle.Exclamation, "Invalid Selection")
            End If

            Return valid
        End Get
    End Property

    ''' <summary>
    ''' Builds the same names CreateNewFactor will create. With several entities, each name either
    ''' has "&lt;ENTITY&gt;" replaced or is the entity prefixed with a space, so "Util" with
    ''' entities A and B checks "A Util" and "B Util". An existing name passes only if it is the
    ''' edited factor's current name.
    ''' </summary>
    Private Function NamesOK() As Boolean

        Dim tname As String = Trim(txtName.Text)

        If lstEntity.SelectedItems.Count > 1 Then
            Dim ent As ASEntity
            For Each ent In lstEntity.SelectedItems
                If Me.txtName.Text.Contains("<ENTITY>") Then
                    tname = Trim(Me.txtName.Text).Replace("<ENTITY>", ent.ToString)
                Else
                    tname = ent.ToString & " " & Trim(Me.txtName.Text)
                End If

                If FactorContainer.FactorExists(tname) Then
                    If IsNothing(m_EditFactor) OrElse m_EditFactor.Name <> tname Then
                        MsgBox(ASConst.Messages.NAME_EXISTS(tname), MsgBoxStyle.Exclamation, "Invalid Selection")
                        Return False
                    End If
                End If
            Next
        ElseIf FactorContainer.FactorExists(tname) Then
            If IsNothing(m_EditFactor) OrElse m_EditFactor.Name <> tname Then
                MsgBox(ASConst.Messages.NAME_EXISTS(tname), MsgBoxStyle.Exclamation, "Invalid Selection")
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads the selections and the definition-change flag before clearing the edit factor, since
    ''' FactorDefinitionChanging needs it. When an edit does not change the definition and has one
    ''' entity, only the name changes. When it has several entities, the original is renamed and
    ''' factors are added for the other entities. When the definition changes, the original is
    ''' deleted and every selected entity gets a new factor. A new-factor window adds one factor per
    ''' selected entity.
    ''' </summary>
    Private Function CreateNewFactor() As Boolean Implements IFactorDefinition.CreateNewFactor
        Dim selCount As Integer = lstEntity.SelectedItems.Count

        Dim factorBase As String = Trim(txtName.Text)
        Dim isEditChanging As Boolean = Me.FactorDefinitionChanging

        Dim liEntities As New List(Of ASEntity)
        Dim ent As ASEntity

        For Each ent In lstEntity.SelectedItems
            liEntities.Add(ent)
        Next

        'store the edit factor and clear member
        Dim editFac As AMFactor = m_EditFactor
        ' Once cleared, EditDialog no longer matches this window, and OK & New continues as
        ' new-factor creation.
        m_EditFactor = Nothing

        If Not IsNothing(editFac) Then
            'If the factor value isn't changing, assume the entity & attributes 
            'are unchanging, and just update the factor name if necessary
            If Not isEditChanging Then
                If liEntities.Count > 1 Then
                    If Me.txtName.Text.Contains("<ENTITY>") Then
                        factorBase = Trim(Me.txtName.Text).Replace("<ENTITY>", editFac.Entity.ToString)
                    Else
                        factorBase = editFac.Entity.ToString & " " & Trim(Me.txtName.Text)
                    End If

                    'avoid renaming any factor that is identical to the new name without replacing pattern
                    'as it represents factor value that exists and is not defined in this edit process
                    If editFac.Name <> factorBase AndAlso editFac.Name <> Trim(Me.txtName.Text) Then
                        editFac.Name = factorBase

                    End If

                    ' The original entity keeps its existing factor, so it is removed to avoid
                    ' adding a duplicate.
                    liEntities.Remove(editFac.Entity)
                Else
                    'and we are done here, since name field is only editable option
                    If factorBase <> editFac.Name Then
                        editFac.Name = factorBase
                    End If
                    Return True
                End If
            Else
                'The factor definition is changing, so delete it from the model cache
                FactorContainer.Delete(editFac)
            End If
        End If

        Dim ent_iterator As ASEntity

        'cycle through unique entities in list, add new factors to model
        For Each ent_iterator In liEntities
            ' selCount is the original selection size, so entities left after the removal above
            ' still get per-entity names even when only one remains.
            If selCount > 1 Then
                If Me.txtName.Text.Contains("<ENTITY>") Then
                    factorBase = Trim(Me.txtName.Text).Replace("<ENTITY>", ent_iterator.ToString)
                Else
                    factorBase = ent_iterator.ToString & " " & Trim(Me.txtName.Text)
                End If
            End If

            ' Every added factor shares the selected system, entity type and attribute; only its
            ' entity and name differ.
            FactorContainer.Add(New AMFactor(factorBase, CType(lstSystem.SelectedItem, ASEntity), _
                CType(cboEntity.SelectedItem, AMString), ent_iterator, CType(lstAttribute.SelectedItem, AMString)), False)
        Next

        Return True

    End Function
#End Region
End Class
