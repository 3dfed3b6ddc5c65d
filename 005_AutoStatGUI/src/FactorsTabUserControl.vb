' Keeps a factor list box and a factor-type combo box in step with the shared FactorContainer and
' ASModel by subscribing to their events in the constructor. Factor creation, deletion and
' renaming are passed to ASEnvironment helpers that update FactorListBox, while a finished read
' appends every factor from FactorContainer.AllFactors. Opening a model fills cboFactorType with
' the type list that matches the model type, and closing it empties the factor list. The buttons
' route creating, editing and deleting through dialogs, and the current selection decides whether
' Edit and Delete are enabled.
Imports System.ComponentModel
Imports AutoStat

Public Class FactorsTabUserControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        '***********************************
        ' Add any initialization after the 
        ' InitializeComponent() call.
        '************************************
        AddHandler FactorContainer.OnFactorCreated, AddressOf OnFactorCreated_Handler
        AddHandler FactorContainer.OnReadFactorsFinished, AddressOf OnReadFactorsFinished_Handler
        AddHandler FactorContainer.OnFactorDeleted, AddressOf OnFactorDeleted_Handler
        AddHandler FactorContainer.OnFactorNameChanged, AddressOf OnFactorNameChanged_Handler

        AddHandler ASModel.OnModelOpened, AddressOf OnModelOpened_Handler
        AddHandler ASModel.OnModelClosed, AddressOf OnModelClosed_Handler

    End Sub
    Private Sub OnFactorCreated_Handler(ByVal theFactor As Factor)
        ASEnvironment.AddObjectToControl(FactorListBox, theFactor)
    End Sub

    Private Sub OnReadFactorsFinished_Handler()
        If Me.FactorListBox.InvokeRequired Then
            ' When raised off the UI thread, the handler queues itself on the list box's thread
            ' with BeginInvoke and returns before any items are added; the Static delegate is
            ' created once per instance and then reused.
            Static cdel As FactorContainer.OnReadFactorsFinishedDelegate = AddressOf Me.OnReadFactorsFinished_Handler
            Me.FactorListBox.BeginInvoke(cdel)
        Else
            ' Repainting is suspended while factors are added one at a time, and the existing
            ' items are not cleared first.
            Me.FactorListBox.BeginUpdate()
            For Each _f As Factor In FactorContainer.AllFactors
                Me.FactorListBox.Items.Add(_f)
            Next
            Me.FactorListBox.EndUpdate()
        End If
    End Sub

    Private Sub OnFactorDeleted_Handler(ByVal theFactors As List(Of Object))
        ASEnvironment.RemoveObjectsFromControl(FactorListBox, theFactors)
    End Sub
    Private Sub OnFactorNameChanged_Handler(ByVal theFactor As Factor, ByVal theOrginalName As String)
        ASEnvironment.RefreshObjectInControl(FactorListBox, theFactor)
    End Sub

    Private Sub OnModelOpened_Handler(ByVal theModelPath As String)
        If Me.cboFactorType.InvokeRequired Then
            ' Same marshalling as the read handler, with the model path passed along to the queued
            ' call.
            Static modeldel As ASModel.OnModelOpenedDelegate = AddressOf Me.OnModelOpened_Handler
            Me.cboFactorType.BeginInvoke(modeldel, theModelPath)
        Else
            Me.cboFactorType.BeginUpdate()
            ' A ZalvaNexAP model gets the AP factor types and any other model type gets the AM
            ' list.
            If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                Me.cboFactorType.DataSource = ASConst.FactorTypes.AllAPFactorTypes
            Else
                Me.cboFactorType.DataSource = ASConst.FactorTypes.AllAMFactorTypes
            End If
            ' The first type is selected only when the list has items, because index 0 is out of
            ' range on an empty list.
            If Me.cboFactorType.Items.Count > 0 Then
                Me.cboFactorType.SelectedIndex = 0
            End If
            Me.cboFactorType.EndUpdate()
        End If
    End Sub
    Private Sub OnModelClosed_Handler()

        Me.FactorListBox.BeginUpdate()
        Me.FactorListBox.Items.Clear()
        Me.FactorListBox.EndUpdate()
    End Sub


    Private Sub NewButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewButton.Click
        ' An index of -1 means no type is chosen, so no dialog opens.
        If Me.cboFactorType.SelectedIndex >= 0 Then
            ASEnvironment.ShowCreateNewFactorDialog(Me.cboFactorType.SelectedItem.ToString())
        End If
    End Sub

    Private Sub FactorListBox_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles FactorListBox.DoubleClick
        EditButton_Click(sender, e)
    End Sub
    Private Sub EditButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditButton.Click
        ' One dialog opens for each selected factor, reusing the creation dialog with the existing
        ' Factor passed in.
        For Each _f As Factor In Me.FactorListBox.SelectedItems
            ASEnvironment.ShowCreateNewFactorDialog(_f)
        Next
    End Sub

    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim check As New List(Of Factor)

        For Each f As Factor In Me.FactorListBox.SelectedItems
            check.Add(f)

        Next
        If check.Count > 0 Then
            ' The confirmation form opens only when the selected factors have dependencies.
            Dim dep As List(Of Object) = FactorContainer.Dependencies(check)
            If dep.Count > 0 Then
                Using a As New ConfirmDeleteFrm(dep)
                    a.ShowDialog()
                End Using
            End If

        End If


    End Sub

    Private Sub FactorListBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FactorListBox.SelectedIndexChanged
        Dim enable As Boolean = (Me.FactorListBox.SelectedItems.Count > 0)
        Me.EditButton.Enabled = enable
        Me.DeleteButton.Enabled = enable
    End Sub

    Private Sub HelpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpButton.Click
        AutoStatHelp.DisplayHelp(70)
    End Sub
End Class
