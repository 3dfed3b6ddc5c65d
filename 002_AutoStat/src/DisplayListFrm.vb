' Shows a selection list of an analysis's output types, of factor types or of response types.
' Display reuses an already open window for the same analysis or opens a new one. A shared list
' tracks the open windows, and each window removes itself from that list when disposed. A window
' closes when the model closes, or when the analysis it is bound to is deleted. On OK, each
' selected string is passed to the matching ASEnvironment dialog for the window's list type.
Option Explicit On
Option Strict On

Imports System.Collections.Generic
Imports System.Diagnostics.CodeAnalysis

Partial Public Class DisplayListFrm

    ''' <summary>
    ''' Sets the button text, the prompt, the selection mode, the list contents and the dialog that
    ''' OK opens.
    ''' </summary>
    Public Enum DisplayListType
        Output
        Factor
        Response
    End Enum

    ' declare a list to hold open dialogs
    <SuppressMessage("Microsoft.Usage", "CA2211:NonConstantFieldsShouldNotBeVisible")> Private Shared OpenDialogs As New List(Of DisplayListFrm)
    ''' <summary>
    ''' Set once, in the constructor, and forced to Output whenever an analysis is supplied.
    ''' </summary>
    Private m_DisplayType As DisplayListType
    ''' <summary>
    ''' Nothing for factor and response lists. The instance is compared by reference when reusing a
    ''' window and when handling analysis deletion.
    ''' </summary>
    Private m_Analysis As Analysis

    ''' <summary>
    ''' Private, so every instance comes through Display, which registers it in OpenDialogs.
    ''' </summary>
    Private Sub New(ByVal theType As DisplayListType, Optional ByVal theAnalysis As Analysis = Nothing)
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Me.AnalysisDeleted_Handler
        Me.m_Analysis = theAnalysis
        Me.m_DisplayType = theType

        ' When an analysis is supplied, the requested type is ignored. The list is bound here
        ' because InitializeFormForDisplayType sets no data source for Output.
        If Not IsNothing(theAnalysis) Then
            ' currently the only time we are displaying outputs should be when an
            ' analysis is passed in
            Me.m_DisplayType = DisplayListType.Output
            Me.lstOptions.DataSource = ASConst.OutputTypes.GetOutputTypes(theAnalysis.OutputTypes)
        End If
        Me.InitializeFormForDisplayType()
    End Sub

    Public Shared Sub Display(ByVal theType As DisplayListType, Optional ByVal theAnalysis As Analysis = Nothing)
        ' Reuse is only tried when an analysis is given. Calling Display(Output, a) twice restores
        ' and activates the first window instead of opening a second. Calls without an analysis
        ' always open a new window.
        If Not IsNothing(theAnalysis) Then
            Dim frm As DisplayListFrm = EditDialog(theType, theAnalysis)
            If Not IsNothing(frm) Then
                If frm.WindowState = FormWindowState.Minimized Then
                    frm.WindowState = FormWindowState.Normal
                End If
                frm.Activate()
                Exit Sub
            End If
        End If

        Dim theForm As New DisplayListFrm(theType, theAnalysis)
        OpenDialogs.Add(theForm)
        theForm.Show()
    End Sub

#Region " Form Event handlers "

#Region " EditDialog property "

    ''' <summary>
    ''' Returns the first open window with the same type and the same analysis instance, or Nothing.
    ''' A Nothing analysis would match any window of that type.
    ''' </summary>
    Private Shared ReadOnly Property EditDialog(ByVal theType As DisplayListType, ByVal theAnalysis As Analysis) As DisplayListFrm
        Get
            For Each frm As DisplayListFrm In DisplayListFrm.OpenDialogs
                If theType = frm.m_DisplayType Then
                    If IsNothing(theAnalysis) OrElse theAnalysis Is frm.m_Analysis Then
                        Return frm
                    End If
                End If
            Next
            Return Nothing
        End Get
    End Property

#End Region

    Private Sub ModelClosed_Handler()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Only windows bound to an analysis react, and only to the deletion of that exact instance.
    ''' </summary>
    Private Sub AnalysisDeleted_Handler(ByVal theAnalysis As Analysis)
        If Not IsNothing(Me.m_Analysis) Then
            If theAnalysis Is Me.m_Analysis Then Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Keeps OpenDialogs holding only live windows, and stops the shared events from reaching a
    ''' disposed form.
    ''' </summary>
    Private Sub DisplayListFrm_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        OpenDialogs.Remove(Me)
        RemoveHandler ASModel.OnModelClosed, AddressOf Me.ModelClosed_Handler
        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf Me.AnalysisDeleted_Handler
    End Sub

    ''' <summary>
    ''' Double-clicking an item acts the same as pressing OK.
    ''' </summary>
    Private Sub lstOptions_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOptions.DoubleClick
        Me.btnOK_Click(sender, e)
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Response has no case in the Else branch, so an empty selection for it shows no message
        ' and leaves the window open.
        If Me.lstOptions.SelectedItems.Count > 0 Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
            ' In Output mode several items can be selected, and each one opens its own output
            ' dialog.
            For Each item As String In Me.lstOptions.SelectedItems
                Select Case Me.m_DisplayType
                    Case DisplayListType.Output
                        ASEnvironment.ShowOutputDialog(item, Me.m_Analysis)
                    Case DisplayListType.Factor
                        ASEnvironment.ShowCreateNewFactorDialog(item)
                    Case DisplayListType.Response
                        ASEnvironment.ShowCreateNewResponseDialog(item)
                End Select
            Next
            Me.Close()
        Else
            Select Case Me.m_DisplayType
                Case DisplayListType.Output
                    MsgBox("Please select one or more outputs to display.", MsgBoxStyle.Exclamation, "Warning")
                Case DisplayListType.Factor
                    MsgBox("Please select a type of Factor to create.", MsgBoxStyle.Critical, "Error")
            End Select
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

    ''' <summary>
    ''' Output is given no data source here; it relies on the binding done in the constructor.
    ''' Factor and response lists are chosen by model type, with one list for ZalvaNexAP and the
    ''' other for every other model.
    ''' </summary>
    Private Sub InitializeFormForDisplayType()
        Select Case Me.m_DisplayType
            Case DisplayListType.Output
                Me.btnOK.Text = "Display"
                Me.lblQuestion.Text = "Select output to display."
                Me.lstOptions.SelectionMode = SelectionMode.MultiExtended
            Case DisplayListType.Factor
                Me.btnOK.Text = "Create"
                Me.lblQuestion.Text = "Create a Factor"
                Me.lstOptions.SelectionMode = SelectionMode.One
                If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                    Me.lstOptions.DataSource = ASConst.FactorTypes.AllAPFactorTypes
                Else
                    Me.lstOptions.DataSource = ASConst.FactorTypes.AllAMFactorTypes
                End If
            Case DisplayListType.Response
                Me.btnOK.Text = "Create"
                Me.lblQuestion.Text = "Create a Response"
                Me.lstOptions.SelectionMode = SelectionMode.One
                If ASModel.Type = ASModel.ModelType.ZalvaNexAP Then
                    Me.lstOptions.DataSource = ASConst.ResponseTypes.AllAPResponseTypes
                Else
                    Me.lstOptions.DataSource = ASConst.ResponseTypes.AllAMResponseTypes
                End If
        End Select
        ' Clears any selection left by binding, so OK requires an explicit choice from the user.
        Me.lstOptions.ClearSelected()
    End Sub

End Class
