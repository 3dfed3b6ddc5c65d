''' <summary>
''' A form control that edits a factor as one value in a single data editor and stores it in a
''' shared FactorInfo as OneEntry data. SetFactorInfo subscribes the control to selection-change and
''' data-set events. When the selection changes, the previous factor's value must validate and be
''' stored before the new factor is accepted. If it fails, the selection is put back. The editor is
''' then reloaded from the stored data for the selected factor, but only while IsActiveEditor is
''' set.
''' </summary>
Public Class SingleValueFactorEditor : Implements IFactorEditor
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Must run before the events can reach this control; until then the CheckBoxDescription
    ''' accessors do nothing. A repeated call subscribes each handler again.
    ''' </summary>
    Public Sub SetFactorInfo(ByVal theFactorInfo As FactorInfo)
        m_FactorInfo = theFactorInfo
        AddHandler m_FactorInfo.OnSelectedFactorChanged, AddressOf OnSelectedFactorChanged_Handler
        AddHandler m_FactorInfo.OnFactorEditorDataSet, AddressOf OnFactorEditorDataSet_Handler
        Initialized = True
    End Sub

    Public Property CheckBoxDescription() As String Implements IFactorEditor.CheckBoxDescription
        Get
            If Not Initialized Then Return String.Empty
            Return DataEditorValue.CheckBoxDescription
        End Get
        Set(ByVal value As String)
            If Not Initialized Then Exit Property
            DataEditorValue.CheckBoxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Returns False and stores nothing when the factor is Nothing or the editor's value does not
    ''' suit the factor's data type.
    ''' </summary>
    Public Function ValidateAndUpdateCurrentData(ByVal theFactor As Factor) As Boolean Implements AutoStat.IFactorEditor.ValidateAndUpdateCurrentData
        If IsNothing(theFactor) Then Return False
        Dim theData As EditorData = DataEditorValue.GetEditorData
        If theFactor.DataType.ValidEditorDataForType(theData) = False Then Return False
        ' The stored record holds one entry, and the data-set handler reads it back with
        ' GetEditorData.
        Dim theFactorEditorData As New FactorEditorData(theFactor, FactorEditorData.EditorType.OneEntry)
        theFactorEditorData.AddEditorData(DataEditorValue.GetEditorData)
        m_FactorInfo.UpdateFactorEditorData(theFactorEditorData)
        Return True
    End Function

    Public Function VerifyEditorTypesMatch() As Boolean Implements AutoStat.IFactorEditor.VerifyEditorTypesMatch
        ' The second argument is the value editor's Type name.
        Return m_FactorInfo.AllFactorEditorDataSameType(FactorEditorData.EditorType.OneEntry, DataEditorValue.Type.ToString)
    End Function

    Public Property IsActiveEditor() As Boolean Implements IFactorEditor.IsActiveEditor
        Get
            Return m_IsActiveEditor
        End Get
        Set(ByVal value As Boolean)
            m_IsActiveEditor = value
        End Set
    End Property

    Public ReadOnly Property Type() As AutoStat.FactorEditorData.EditorType Implements AutoStat.IFactorEditor.Type
        Get
            Return FactorEditorData.EditorType.OneEntry
        End Get
    End Property

    Private Property Initialized() As Boolean
        Get
            Return m_Initialized
        End Get
        Set(value As Boolean)
            m_Initialized = value
        End Set
    End Property

    Private Sub OnSelectedFactorChanged_Handler(ByVal theFactor As Factor)
        If Not IsActiveEditor Then Exit Sub
        'Previous Factor Must Be Validated Before New One Take Effect
        Dim thePrevFactor As Factor = m_FactorInfo.PrevFactor
        If Not IsNothing(thePrevFactor) Then
            ' Selecting the same factor again leaves the editor and PrevFactor untouched.
            If thePrevFactor Is theFactor Then Exit Sub
            If Not ValidateAndUpdateCurrentData(thePrevFactor) Then
                'if Bad data, Don't change factor
                m_FactorInfo.SelectFactor(thePrevFactor)
                Exit Sub
            End If
        End If
        ' Recording the new factor here makes it the one validated on the next selection change.
        m_FactorInfo.PrevFactor = theFactor
        m_FactorInfo.AutoSelectBestEditorForSelectedFactor()
        ' The flag is read again after AutoSelectBestEditorForSelectedFactor, so the value loads
        ' only if this control is still flagged active after that call.
        If IsActiveEditor() Then
            OnFactorEditorDataSet_Handler()
        End If
    End Sub

    Private Sub OnFactorEditorDataSet_Handler()
        If Not IsActiveEditor Then Exit Sub
        Dim theFactor As Factor = m_FactorInfo.SelectedFactor
        ' With no selected factor, the editor's data type is cleared and nothing is loaded.
        If IsNothing(theFactor) Then
            DataEditorValue.DataType = Nothing
            Exit Sub
        End If
        DataEditorValue.DataType = theFactor.DataType
        ' Matches on the exact type name, so a class derived from BooleanType or DataFileType
        ' falls through with no extra setup.
        Select Case theFactor.DataType.GetType.ToString
            Case GetType(BooleanType).ToString
                DataEditorValue.CheckBoxDescription = CType(theFactor.DataType, BooleanType).CheckBoxText
            Case GetType(DataFileType).ToString
                ' Relies on a DataFileType factor being a DataFileFactor; any other factor class
                ' makes this CType throw.
                Dim aData As DataFileFactor = CType(theFactor, DataFileFactor)
                Dim theData As New List(Of Object)
                For Each theDataFile As DataFile In aData.AltContents
                    theData.Add(theDataFile)
                Next
                DataEditorValue.InitializeComboBoxDataSource(True, theData)
        End Select
        Dim theFactorEditorData = m_FactorInfo.GetFactorEditorData(theFactor)
        If Not IsNothing(theFactorEditorData) Then
            ' Stored data of any editor type is read through GetEditorData for this factor, so
            ' high-low data also fills this single editor.
            DataEditorValue.SetEditorData(theFactorEditorData.GetEditorData(theFactor))
        Else
            ' With no stored data for the factor, the editor is reset with Nothing.
            DataEditorValue.SetEditorData(Nothing)
        End If
    End Sub

    Private m_Initialized As Boolean = False
    Private m_FactorInfo As FactorInfo = Nothing
    Private m_IsActiveEditor As Boolean = False

End Class
