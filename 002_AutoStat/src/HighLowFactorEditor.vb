''' <summary>
''' A form control that edits a factor as a low and a high value, shown in two data editors, and
''' keeps those values in a shared FactorInfo. SetFactorInfo subscribes the control to two
''' FactorInfo events. When the selection changes, the previous factor's two values are checked and
''' stored before the new factor is accepted. If they fail, the selection is put back on the
''' previous factor. The editors are then reloaded from the data stored for the selected factor.
''' Both handlers do nothing unless IsActiveEditor is set.
''' </summary>
Public Class HighLowFactorEditor : Implements IFactorEditor
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DataEditorLow.AddSecondaryEditor(DataEditorHigh)
    End Sub

    ''' <summary>
    ''' Must run before the FactorInfo events can reach this control; until then the
    ''' CheckBoxDescription accessors do nothing. Calling it again adds a second subscription for
    ''' each handler.
    ''' </summary>
    Public Sub SetFactorInfo(ByVal theFactorInfo As FactorInfo)
        m_FactorInfo = theFactorInfo
        AddHandler m_FactorInfo.OnSelectedFactorChanged, AddressOf OnSelectedFactorChanged_Handler
        AddHandler m_FactorInfo.OnFactorEditorDataSet, AddressOf OnFactorEditorDataSet_Handler
        Initialized = True
    End Sub

    ''' <summary>
    ''' Before SetFactorInfo the getter returns an empty string and the setter ignores the value.
    ''' Once set, both editors share one description, and the getter reads only the low editor.
    ''' </summary>
    Public Property CheckBoxDescription() As String Implements IFactorEditor.CheckBoxDescription
        Get
            If Not Initialized Then Return String.Empty
            Return DataEditorLow.CheckBoxDescription
        End Get
        Set(ByVal value As String)
            If Not Initialized Then Exit Property
            DataEditorLow.CheckBoxDescription = value
            DataEditorHigh.CheckBoxDescription = value
        End Set
    End Property

    ''' <summary>
    ''' Index 0 is always the low value and index 1 the high value. Nothing is stored when the
    ''' factor is Nothing or either value fails validation.
    ''' </summary>
    Public Function ValidateAndUpdateCurrentData(ByVal theFactor As Factor) As Boolean Implements AutoStat.IFactorEditor.ValidateAndUpdateCurrentData
        If IsNothing(theFactor) Then Return False
        Dim theData(1) As EditorData
        theData(0) = DataEditorLow.GetEditorData
        theData(1) = DataEditorHigh.GetEditorData
        If Not ValidateEditorData(theFactor, theData) Then
            Return False
        End If
        ' Low is added before high, and the data-set handler relies on that order when it reads
        ' index 0 into the low editor and index 1 into the high one.
        Dim theFactorEditorData As New FactorEditorData(theFactor, FactorEditorData.EditorType.HighLow)
        For i As Integer = 0 To 1
            theFactorEditorData.AddEditorData(theData(i))
        Next
        m_FactorInfo.UpdateFactorEditorData(theFactorEditorData)
        Return True
    End Function

    Public Function VerifyEditorTypesMatch() As Boolean Implements AutoStat.IFactorEditor.VerifyEditorTypesMatch
        ' The second argument is the low editor's Type name, a space, then the high editor's Type
        ' name.
        Return m_FactorInfo.AllFactorEditorDataSameType(FactorEditorData.EditorType.HighLow, DataEditorLow.Type.ToString + " " + DataEditorHigh.Type.ToString)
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
            Return FactorEditorData.EditorType.HighLow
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

    ''' <summary>
    ''' Reselecting the current factor does nothing. Otherwise the previous factor's values must
    ''' validate and be stored before PrevFactor moves to the new factor.
    ''' </summary>
    Private Sub OnSelectedFactorChanged_Handler(ByVal theFactor As Factor)
        If Not IsActiveEditor Then Exit Sub
        'Previous Factor Must Be Validated Before New One Take Effect
        Dim thePrevFactor As Factor = m_FactorInfo.PrevFactor
        If Not IsNothing(thePrevFactor) Then
            If thePrevFactor Is theFactor Then Exit Sub
            If Not ValidateAndUpdateCurrentData(thePrevFactor) Then
                'if Bad data, Don't change factor
                m_FactorInfo.SelectFactor(thePrevFactor)
                Exit Sub
            End If
        End If
        m_FactorInfo.PrevFactor = theFactor
        m_FactorInfo.AutoSelectBestEditorForSelectedFactor()
        ' The flag is read again after AutoSelectBestEditorForSelectedFactor, so the editors load
        ' only if this control is still flagged active after that call.
        If IsActiveEditor() Then
            OnFactorEditorDataSet_Handler()
        End If
    End Sub

    Private Sub OnFactorEditorDataSet_Handler()
        If Not IsActiveEditor Then Exit Sub
        Dim theFactor As Factor = m_FactorInfo.SelectedFactor
        ' With no selected factor, both editors lose their data type and no stored data is loaded.
        If IsNothing(theFactor) Then
            DataEditorLow.DataType = Nothing
            DataEditorHigh.DataType = Nothing
            Exit Sub
        End If
        DataEditorLow.DataType = theFactor.DataType
        DataEditorHigh.DataType = theFactor.DataType
        ' The type names are compared as strings, so only the exact BooleanType or DataFileType
        ' matches, not a derived type.
        Select Case theFactor.DataType.GetType.ToString
            Case GetType(BooleanType).ToString
                DataEditorLow.CheckBoxDescription = CType(theFactor.DataType, BooleanType).CheckBoxText
                DataEditorHigh.CheckBoxDescription = CType(theFactor.DataType, BooleanType).CheckBoxText
            Case GetType(DataFileType).ToString
                ' A factor whose data type is DataFileType must be a DataFileFactor, or this CType
                ' throws InvalidCastException.
                Dim aData As DataFileFactor = CType(theFactor, DataFileFactor)
                ' Each combo box gets its own list holding the same DataFile entries in
                ' AltContents order.
                Dim theData(1) As List(Of Object)
                theData(0) = New List(Of Object)
                theData(1) = New List(Of Object)
                For Each theDataFile As DataFile In aData.AltContents
                    theData(0).Add(theDataFile)
                    theData(1).Add(theDataFile)
                Next
                DataEditorLow.InitializeComboBoxDataSource(True, theData(0))
                DataEditorHigh.InitializeComboBoxDataSource(True, theData(1))
        End Select
        Dim theFactorEditorData = m_FactorInfo.GetFactorEditorData(theFactor)
        If Not IsNothing(theFactorEditorData) Then
            Dim theData As List(Of EditorData) = theFactorEditorData.GetEditorDataList(theFactor)
            ' HighLow and BeginEndIncrement data both map entry 0 to low and entry 1 to high. Any
            ' other type puts its first entry in both, so a single stored 5 shows as low 5 and
            ' high 5.
            If theFactorEditorData.Type = AutoStat.FactorEditorData.EditorType.HighLow Then
                DataEditorLow.SetEditorData(theData(0))
                DataEditorHigh.SetEditorData(theData(1))
            ElseIf theFactorEditorData.Type = AutoStat.FactorEditorData.EditorType.BeginEndIncrement Then
                DataEditorLow.SetEditorData(theData(0))
                DataEditorHigh.SetEditorData(theData(1))
            Else
                DataEditorLow.SetEditorData(theData(0))
                DataEditorHigh.SetEditorData(theData(0))
            End If
        Else
            ' With no stored data for the factor, both editors are reset with Nothing.
            DataEditorLow.SetEditorData(Nothing)
            DataEditorHigh.SetEditorData(Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Checks exactly two entries against the factor's data type and stops at the first invalid
    ''' one.
    ''' </summary>
    Private Function ValidateEditorData(ByVal theFactor As Factor, ByVal theData As EditorData()) As Boolean
        For i As Integer = 0 To 1
            If theFactor.DataType.ValidEditorDataForType(theData(i)) = False Then Return False
        Next
        Return True
    End Function

    Private m_Initialized As Boolean = False
    Private m_FactorInfo As FactorInfo = Nothing
    Private m_IsActiveEditor As Boolean = False

End Class
