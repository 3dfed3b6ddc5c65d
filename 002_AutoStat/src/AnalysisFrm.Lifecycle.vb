Imports System.Windows.Forms
Imports AutoStat.AnalysisContainer

Partial Public Class AnalysisFrm
    Inherits System.Windows.Forms.Form

    'Factories
    Public Shared Sub Display(ByVal theAnalysis As Analysis)
        'if it's nothing bail
        If IsNothing(theAnalysis) Then Exit Sub

        'get the editor for this anaylis
        Dim editor As AnalysisFrm = EditDialog(theAnalysis)

        'if we already have an editor open with this analysis 
        '  select the editor,
        If Not IsNothing(editor) Then
            'unminimize
            If editor.WindowState = FormWindowState.Minimized Then editor.WindowState = FormWindowState.Normal
            ' Activate brings the existing editor to the front instead of opening a second one for
            ' the same analysis.
            editor.Activate()
        Else
            'otherwise display a new analysis editor for this response
            editor = New AnalysisFrm(theAnalysis)
            ' Registered before Show so that EditDialog can find this editor from then on.
            OpenDialogs.Add(editor)
            editor.Show()
        End If
    End Sub
    ''' <summary>
    ''' There is no existing analysis to match, so this overload always opens a new editor.
    ''' m_EditAnalysis is never set here.
    ''' </summary>
    Public Shared Sub Display(ByVal AnalysisType As System.Type)
        Dim editor As AnalysisFrm = New AnalysisFrm(AnalysisType)
        OpenDialogs.Add(editor)
        editor.Show()
    End Sub
    Private Shared ReadOnly Property EditDialog(ByVal theAnalysis As Analysis) As AnalysisFrm
        Get
            Dim editor As AnalysisFrm
            For Each editor In OpenDialogs
                ' Matching uses reference equality, so at most one editor is open per Analysis
                ' object. Two analyses with equal names still get separate editors.
                If theAnalysis Is editor.m_EditAnalysis Then
                    Return editor
                End If
            Next

            'we didn't find anything.
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Shared by all editors. It holds every open editor from Display until its FormClosing.
    ''' </summary>
    Private Shared OpenDialogs As New List(Of AnalysisFrm)

    'Constructors
    Private Sub New(ByVal theAnalysis As Analysis)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_AnalysisType = AnalysisContainer.GetAnalysisType(theAnalysis.GetType())
        ' m_AnalysisType is set first because the setup below depends on it. Until then it is
        ' UNDEFINED, for which CanHaveVaryFactors is False.
        InitializeFormForAnalysisType()
        PopulateAnalysisForm(theAnalysis)

        VaryFactorInfo.SetChangeRequestFuncPtr(AddressOf EditorChangeRequestHandler)

        ' Initialized stays False for the whole of construction and becomes True only once the
        ' form is populated.
        Initialized = True
    End Sub
    Private Sub New(ByVal AnalysisType As System.Type)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_AnalysisType = AnalysisContainer.GetAnalysisType(AnalysisType)
        InitializeFormForAnalysisType()
        PopulateAnalysisForm(Nothing)

        'set the default analysis name
        txtName.Text = AnalysisContainer.DefaultAnalysisName(m_AnalysisType)

        VaryFactorInfo.SetChangeRequestFuncPtr(AddressOf EditorChangeRequestHandler)

        Initialized = True
    End Sub

    'form events
    Private Sub AnalysisFrm_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        'model
        AddHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler

        'responses
        AddHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        AddHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        AddHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler

        'factors
        AddHandler FactorContainer.OnFactorCreated, AddressOf OnFactorCreated_Handler
        AddHandler FactorContainer.OnFactorDeleted, AddressOf OnFactorDeleted_Handler
        AddHandler FactorContainer.OnFactorNameChanged, AddressOf OnFactorNameChanged_Handler

        'analysis
        AddHandler AnalysisContainer.OnAnalysisDeleted, AddressOf OnAnalysisDeleted_Handler

        'model properties
        AddHandler ModelProperties.OnModelPropertiesChanged, AddressOf OnModelPropertiesChanged_Handler
        AddHandler ModelProperties.OnDefaultWarmupChanged, AddressOf OnDefaultWarmupChanged_Handler
    End Sub
    Private Sub AnalysisFrm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Removing the form here lets the next Display call for the same analysis open a new
        ' editor instead of activating one that is closing.
        OpenDialogs.Remove(Me)

        'remove model delegates
        RemoveHandler ASModel.OnModelClosed, AddressOf ModelClosed_Handler

        'responses
        RemoveHandler ResponseContainer.OnResponseDeleted, AddressOf OnResponseDeleted_Handler
        RemoveHandler ResponseContainer.OnResponseCreatedGUI, AddressOf OnResponseCreatedGUI_Handler
        RemoveHandler ResponseContainer.OnResponseNameChanged, AddressOf OnResponseNameChanged_Handler

        'factors
        RemoveHandler FactorContainer.OnFactorCreated, AddressOf OnFactorCreated_Handler
        RemoveHandler FactorContainer.OnFactorDeleted, AddressOf OnFactorDeleted_Handler
        RemoveHandler FactorContainer.OnFactorNameChanged, AddressOf OnFactorNameChanged_Handler

        'analysis
        RemoveHandler AnalysisContainer.OnAnalysisDeleted, AddressOf OnAnalysisDeleted_Handler

        RemoveHandler ModelProperties.OnModelPropertiesChanged, AddressOf OnModelPropertiesChanged_Handler
        RemoveHandler ModelProperties.OnDefaultWarmupChanged, AddressOf OnDefaultWarmupChanged_Handler
    End Sub

    'properties
    Public ReadOnly Property InError() As Boolean
        Get
            Return m_InError
        End Get
    End Property
    Public ReadOnly Property AnalysisType() As AnalysisContainer.AnalysisType
        Get
            Return m_AnalysisType
        End Get
    End Property

    'member variables
    Private m_Initialized As Boolean = False
    Private m_AnalysisType As AnalysisContainer.AnalysisType = AnalysisContainer.AnalysisType.UNDEFINED
    Private m_InError As Boolean = False
    Private m_VaryOnlyOneFactor As Boolean = False

    'private properties
    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(ByVal Value As Boolean)
            m_Initialized = Value
        End Set
    End Property

    Private m_ModelPropertiesChanged As Boolean = False
    Private Property ModelPropertiesChanged() As Boolean
        Get
            Return m_ModelPropertiesChanged
        End Get
        Set(ByVal value As Boolean)
            m_ModelPropertiesChanged = value
        End Set
    End Property

    Private ReadOnly Property CanHaveVaryFactors() As Boolean
        Get
            Select Case m_AnalysisType
                ' These types have no vary factors; every other type, including any added later,
                ' counts as able to vary.
                Case AnalysisContainer.AnalysisType.UNDEFINED, _
                    AnalysisContainer.AnalysisType.SINGLE_SCENARIO, _
                    AnalysisContainer.AnalysisType.WARMUP
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property

    'const Factor editor data
    Private m_ConstFactorEditorData As New Dictionary(Of String, IFactorEditorData)
    Private m_ConstFactorExpectingUserSelection As Boolean = False
    Private Property ConstFactor_ExpectingUserSelection() As Boolean
        Get
            Return m_ConstFactorExpectingUserSelection
        End Get
        Set(ByVal value As Boolean)
            m_ConstFactorExpectingUserSelection = value
        End Set
    End Property
    Private Property CurrentConstFactorLVI() As ListViewItem
        Get
            Return m_CurrentConstFactorLVI
        End Get
        Set(ByVal value As ListViewItem)
            'set this LVI as the current LVI
            m_CurrentConstFactorLVI = value

            'get the new factor out of the New LVI (if there is one)
            If Not IsNothing(m_CurrentConstFactorLVI) Then
                'get the new factor
                Dim theNewConstFactor As Factor = CType(m_CurrentConstFactorLVI.Tag, Factor)

                'stuff it into the factor info control
                ConstFactorInfo.SetFactor(theNewConstFactor)

                ' A Tag of Nothing still clears the info control through SetFactor, but leaves its
                ' editor data untouched.
                If Not IsNothing(theNewConstFactor) Then
                    'restore that factor's state.
                    If m_ConstFactorEditorData.ContainsKey(theNewConstFactor.Name) Then
                        'theres a fresh copy in the table, use that
                        ConstFactorInfo.FactorEditorData = m_ConstFactorEditorData(theNewConstFactor.Name)
                    Else
                        'nothing in table, this is a first time hit so easy pickings.
                        ConstFactorInfo.FactorEditorData = theNewConstFactor.ConvertDefaultValueToFactorEditorData()
                    End If
                End If
            Else
                ConstFactorInfo.SetFactor(Nothing)
            End If
        End Set
    End Property

    'vary Factor editor data
    Private m_VaryFactorEditorData As New Dictionary(Of String, IFactorEditorData)
    Private m_VaryFactorExpectingUserSelection As Boolean = False
    Private Property VaryFactor_ExpectingUserSelection() As Boolean
        Get
            Return m_VaryFactorExpectingUserSelection
        End Get
        Set(ByVal value As Boolean)
            m_VaryFactorExpectingUserSelection = value
        End Set
    End Property
    Private Property CurrentVaryFactorLVI() As ListViewItem
        Get
            Return m_CurrentVaryFactorLVI
        End Get
        Set(ByVal value As ListViewItem)
            'set this LVI as the current LVI
            m_CurrentVaryFactorLVI = value

            'ensure that its available
            cboSetUsing.Enabled = True

            'get the new factor out of the New LVI (if there is one)
            If Not IsNothing(m_CurrentVaryFactorLVI) Then
                Dim theNewVaryFactor As Factor = CType(m_CurrentVaryFactorLVI.Tag, Factor)

                'stuff it into the factor info control
                VaryFactorInfo.SetFactor(theNewVaryFactor)

                ' With a Tag of Nothing, cboSetUsing stays enabled and the editor data is left as
                ' it was.
                If Not IsNothing(theNewVaryFactor) Then
                    'restore that factor's state.
                    If m_VaryFactorEditorData.ContainsKey(theNewVaryFactor.Name) Then
                        'theres a fresh copy in the table, use that
                        VaryFactorInfo.FactorEditorData = m_VaryFactorEditorData(theNewVaryFactor.Name)
                    Else
                        'nothing in table, this is a first time hit so easy pickings.
                        VaryFactorInfo.FactorEditorData = theNewVaryFactor.ConvertDefaultValueToFactorEditorData()
                    End If

                    'no more setting for symbollic vary factors because we cant have percentage resolution with symbollic elements
                    If Not theNewVaryFactor.IsNumeric Then
                        cboSetUsing.Enabled = False
                    End If
                End If
            Else
                VaryFactorInfo.SetFactor(Nothing)
            End If
        End Set
    End Property

    'Form event handlers
    Private Sub ModelClosed_Handler()
        ' Close raises FormClosing, which unregisters this editor and detaches all of its model
        ' event handlers.
        Me.Close()
    End Sub

    'Response container event handlers
    Private Sub OnResponseCreatedGUI_Handler(ByVal theResponse As Response)
        'this is called AFTER a response is created, updated to the datastore and fused with the DataModel.
        If Me.InvokeRequired Then
            ' Static locals in an instance method are kept per form, so each editor builds this
            ' delegate once and reuses it. BeginInvoke queues the call on the UI thread, where
            ' InvokeRequired is False and the body below runs. The Exit Sub keeps the caller's
            ' thread from touching the grid.
            Static invoker As ResponseContainer.OnResponseCreatedDelegate = New ResponseContainer.OnResponseCreatedDelegate(AddressOf OnResponseCreatedGUI_Handler)
            Me.BeginInvoke(invoker, New Object() {theResponse})
            Exit Sub
        End If

        'if thats an optimization analysis add the response to the ComboBoxCell of the resp var row
        If (m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION) AndAlso (TypeOf theResponse IsNot CombinationResponse) Then
            For Each Row As DataGridViewRow In dgvResponse.Rows
                'check only for response row
                If Not IsNothing(Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value) AndAlso Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString = "Response" Then
                    'need to update the combo box that is in the row for resp var
                    Dim theComboCell As DataGridViewComboBoxCell = Row.Cells(ASConst.ComboCRNColNameIndex)
                    'add the Response to the ComboBoxCell with no modifications (same name)
                    theComboCell.Items.Add(theResponse.Name)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Each element is cast to Response by the For Each. An element of any other type throws
    ''' InvalidCastException.
    ''' </summary>
    Private Sub OnResponseDeleted_Handler(ByVal theResponses As List(Of Object))
        'remove the reponse from the ComboBoxCell at the resp var row
        If (m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION) Then
            For Each theResponse As Response In theResponses
                If TypeOf theResponse IsNot CombinationResponse Then
                    For Each Row As DataGridViewRow In dgvResponse.Rows
                        'check only for response row
                        If Not IsNothing(Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value) AndAlso Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString = "Response" Then
                            'need to update the combo box that is in the row for resp var
                            Dim theComboCell As DataGridViewComboBoxCell = Row.Cells(ASConst.ComboCRNColNameIndex)
                            'remove the response from the ComboBoxCell with no modifications (same name)
                            If Not IsNothing(theComboCell.Value) AndAlso theComboCell.Value.ToString = theResponse.Name Then
                                ' The selection is cleared before the item is removed, so the cell
                                ' never shows a value that is missing from its own item list.
                                theComboCell.Value = Nothing
                            End If
                            theComboCell.Items.Remove(theResponse.Name)
                        End If
                    Next
                End If
            Next
        End If
    End Sub
    Private Sub OnResponseNameChanged_Handler(ByVal theResponse As Response, ByVal theOrginalName As String)
        'Update the response variable name in the response combo-boxes in the DGV
        If (m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION) AndAlso (TypeOf theResponse IsNot CombinationResponse) Then
            For Each Row As DataGridViewRow In dgvResponse.Rows
                'check only for response row
                If Not IsNothing(Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value) AndAlso Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString = "Response" Then
                    'need to update the combo box that is in the row for resp var
                    Dim theComboCell As DataGridViewComboBoxCell = Row.Cells(ASConst.ComboCRNColNameIndex)
                    'add the new response name to the combo box
                    theComboCell.Items.Add(theResponse.Name)
                    'move the selection to the new name if it holds the original name
                    If Not IsNothing(theComboCell.Value) AndAlso theComboCell.Value.ToString = theOrginalName Then
                        theComboCell.Value = theResponse.Name
                    End If
                    'now remove the original name from the ComboBoxCell
                    theComboCell.Items.Remove(theOrginalName)
                End If
            Next
        End If
    End Sub

    'factor container event handlers
    Private Sub OnFactorCreated_Handler(ByVal theFactor As Factor)
        'this is called AFTER a factor is created, updated and fused with the DataModel.
        If CanHaveVaryFactors AndAlso _
            (m_AnalysisType <> AnalysisContainer.AnalysisType.SENSITIVITY OrElse theFactor.IsNumeric) Then
            ASEnvironment.AddObjectToControl(lstViewVaryFactors, theFactor)
        End If
        ASEnvironment.AddObjectToControl(lstViewConstFactors, theFactor)

        'if thats an optimization analysis add the factor to the ComboBoxCell of the factor row
        If (m_AnalysisType = AnalysisContainer.AnalysisType.OPTIMIZATION) AndAlso theFactor.DataType.IsAddable Then
            For Each Row As DataGridViewRow In dgvResponse.Rows
                'check only for factor row
                If Not IsNothing(Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value) AndAlso Row.Cells(ASConst.ComboCRNColGenTypeIndex).Value.ToString = "Factor" Then
                    'need to update the combo box that is in the row for the factor
                    Dim theComboCell As DataGridViewComboBoxCell = Row.Cells(ASConst.ComboCRNColNameIndex)
                    'add the factor to the ComboBoxCell with no modifications (same name)
                    theComboCell.Items.Add(theFactor.Name)
                End If
            Next
        End If
    End Sub

End Class
