''' <summary>
''' Lets the user give a factor a range as three values (begin, end and increment), each held in its
''' own data editor, and stores them in a shared FactorInfo. SetFactorInfo must be called first: it
''' subscribes to FactorInfo's selection-changed and data-set events and marks the control
''' initialized, and until then CheckBoxDescription reads empty and ignores writes. When the
''' selection changes while this editor is active, the previous factor's values are validated and
''' saved, or the selection is put back on that factor. The new factor's stored data is then loaded
''' into the three editors. Validation checks each value against the factor's data type, then
''' requires numbers and an increment whose sign fits the direction from begin to end.
''' </summary>
Public Class BeginEndIncrementFactorEditor
  Implements IFactorEditor

  Private m_Initialized As Boolean = False
  Private m_FactorInfo As FactorInfo = Nothing
  Private m_IsActiveEditor As Boolean = False

  Public Sub New()
    MyBase.New()

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    Me.DataEditorBeg.AddSecondaryEditor(Me.DataEditorEnd)
    Me.DataEditorBeg.AddSecondaryEditor(Me.DataEditorInc)
  End Sub

  Public Sub SetFactorInfo(ByVal theFactorInfo As FactorInfo)
    m_FactorInfo = theFactorInfo
    ' AddHandler adds a fresh subscription on every call, so calling this twice with the same
    ' FactorInfo would run each handler twice per event.
    AddHandler m_FactorInfo.OnSelectedFactorChanged, AddressOf OnSelectedFactorChanged_Handler
    AddHandler m_FactorInfo.OnFactorEditorDataSet, AddressOf OnFactorEditorDataSet_Handler

    Me.Initialized = True
  End Sub

  Public Property CheckBoxDescription() As String Implements IFactorEditor.CheckBoxDescription
    Get
      If Not Me.Initialized Then
        Return String.Empty
      End If

      Return Me.DataEditorBeg.CheckBoxDescription
    End Get
    Set(ByVal value As String)
      If Not Me.Initialized Then
        Exit Property
      End If

      ' The setter writes all three editors, but the getter reads only the begin editor, so the
      ' three are expected to stay equal.
      Me.DataEditorBeg.CheckBoxDescription = value
      Me.DataEditorEnd.CheckBoxDescription = value
      Me.DataEditorInc.CheckBoxDescription = value
    End Set
  End Property

  Public Function ValidateAndUpdateCurrentData(ByVal theFactor As Factor) As Boolean Implements IFactorEditor.ValidateAndUpdateCurrentData
    If IsNothing(theFactor) Then Return False

    ' Index 0 is begin, 1 is end and 2 is increment. OnFactorEditorDataSet_Handler reads the saved
    ' list back by these same indexes.
    Dim theEditorData(2) As EditorData

    theEditorData(0) = Me.DataEditorBeg.GetEditorData
    theEditorData(1) = Me.DataEditorEnd.GetEditorData
    theEditorData(2) = Me.DataEditorInc.GetEditorData

    ' On failure nothing is saved, and the selection handler uses the False result to put the
    ' selection back on the factor.
    If Not ValidateEditorData(theFactor, theEditorData) Then Return False

    Dim theFactorEditorData As New FactorEditorData(theFactor, FactorEditorData.EditorType.BeginEndIncrement)

    For i As Integer = 0 To 2
      theFactorEditorData.AddEditorData(theEditorData(i))
    Next

    m_FactorInfo.UpdateFactorEditorData(theFactorEditorData)

    Return True
  End Function

  Public Function VerifyEditorTypesMatch() As Boolean Implements IFactorEditor.VerifyEditorTypesMatch
    Return m_FactorInfo.AllFactorEditorDataSameType(Nothing, Me.DataEditorBeg.Type.ToString + " " + Me.DataEditorEnd.Type.ToString + " " + Me.DataEditorInc.Type.ToString)
  End Function

  Public Property IsActiveEditor() As Boolean Implements IFactorEditor.IsActiveEditor
    Get
      Return m_IsActiveEditor
    End Get
    Set(ByVal value As Boolean)
      m_IsActiveEditor = value
    End Set
  End Property

  Public ReadOnly Property Type() As FactorEditorData.EditorType Implements IFactorEditor.Type
    Get
      Return FactorEditorData.EditorType.BeginEndIncrement
    End Get
  End Property

  Private Property Initialized() As Boolean
    Get
      Return m_Initialized
    End Get
    Set(ByVal value As Boolean)
      m_Initialized = value
    End Set
  End Property

  Private Sub OnSelectedFactorChanged_Handler(ByVal theFactor As Factor)
    ' Every editor gets this event, and only the active one acts on it.
    If Not Me.IsActiveEditor Then Exit Sub

    Dim PrevFactor As Factor = m_FactorInfo.PrevFactor

    If Not IsNothing(PrevFactor) Then
      ' Choosing the factor that is already current returns here without saving anything.
      If PrevFactor Is theFactor Then Exit Sub

      ' If the previous factor's data is invalid, the selection goes back to it and PrevFactor
      ' stays unchanged, so the user remains on the faulty factor.
      If Not ValidateAndUpdateCurrentData(PrevFactor) Then
        m_FactorInfo.SelectFactor(PrevFactor)
        Exit Sub
      End If
    End If

    ' The new factor is recorded so that the next selection change validates and saves its data.
    m_FactorInfo.PrevFactor = theFactor

    m_FactorInfo.AutoSelectBestEditorForSelectedFactor()

    ' Auto-selection may have made a different editor active, so the flag is checked again before
    ' loading data into these editors.
    If Me.IsActiveEditor Then
      OnFactorEditorDataSet_Handler()
    End If
  End Sub

  Private Sub OnFactorEditorDataSet_Handler()
    If Not Me.IsActiveEditor Then Exit Sub

    Dim theFactor As Factor = m_FactorInfo.SelectedFactor

    ' With no factor selected, the data types are cleared and the editors' contents are left as
    ' they are.
    If IsNothing(theFactor) Then
      Me.DataEditorBeg.DataType = Nothing
      Me.DataEditorEnd.DataType = Nothing
      Me.DataEditorInc.DataType = Nothing
      Exit Sub
    Else
      Me.DataEditorBeg.DataType = theFactor.DataType
      Me.DataEditorEnd.DataType = theFactor.DataType
      Me.DataEditorInc.DataType = theFactor.DataType
    End If

    Dim TypeOfData As String = theFactor.DataType.GetType.ToString

    Dim theEditorData As FactorEditorData = m_FactorInfo.GetFactorEditorData(theFactor)

    If Not IsNothing(theEditorData) Then
      ' Data saved by this editor type has three entries that map back to begin, end and increment
      ' by index.
      If theEditorData.Type = FactorEditorData.EditorType.BeginEndIncrement Then
        With theEditorData.GetEditorDataList(theFactor)
          Me.DataEditorBeg.SetEditorData((.Item(0)))
          Me.DataEditorEnd.SetEditorData(.Item(1))
          Me.DataEditorInc.SetEditorData(.Item(2))
        End With
      Else
        ' Data saved by another editor type supplies one value, which is copied into all three
        ' editors. For example, a single value of 5 gives begin, end and increment all equal to 5.
        Me.DataEditorBeg.SetEditorData((theEditorData.GetEditorData(theFactor)))
        Me.DataEditorEnd.SetEditorData((theEditorData.GetEditorData(theFactor)))
        Me.DataEditorInc.SetEditorData((theEditorData.GetEditorData(theFactor)))
      End If
    Else
      Me.DataEditorBeg.SetEditorData(Nothing)
      Me.DataEditorEnd.SetEditorData(Nothing)
      Me.DataEditorInc.SetEditorData(Nothing)
    End If
  End Sub

  Private Function ValidateEditorData(ByVal theFactor As Factor, ByVal theData() As EditorData) As Boolean
    For i As Integer = 0 To 2
      ' Each value must first be valid for the factor's own data type, before any range checks.
      If Not theFactor.DataType.ValidEditorDataForType(theData(i)) Then Return False
    Next

    Dim StringResults(2) As String

    ' The field holding the number depends on the data type: Value3 for distributions, Value2 for
    ' numbers with units, and Value1 otherwise.
    If TypeOf (theFactor.DataType) Is DistributionType Then
      ' A distribution whose begin value is "Default" passes without any numeric or sign checks.
      If theData(0).Value1 = "Default" Then Return True
      StringResults(0) = theData(0).Value3
      StringResults(1) = theData(1).Value3
      StringResults(2) = theData(2).Value3
    ElseIf TypeOf (theFactor.DataType) Is NumbersAndUnitType Then
      StringResults(0) = theData(0).Value2
      StringResults(1) = theData(1).Value2
      StringResults(2) = theData(2).Value2
    Else
      StringResults(0) = theData(0).Value1
      StringResults(1) = theData(1).Value1
      StringResults(2) = theData(2).Value1
    End If

    If Not IsNumeric(StringResults(0)) OrElse
       Not IsNumeric(StringResults(1)) OrElse
       Not IsNumeric(StringResults(2)) Then
      MsgBox("The values can not be added together to make a range.", MsgBoxStyle.Exclamation, "Invalid Value")
      Return False
    End If

    Dim DoubleValues(2) As Double

    DoubleValues(0) = CType(StringResults(0), Double)
    DoubleValues(1) = CType(StringResults(1), Double)
    DoubleValues(2) = CType(StringResults(2), Double)

    If DoubleValues(2) = 0 Then
      MsgBox("The Increment value may not be zero.", MsgBoxStyle.Exclamation, "Invalid Value")
      Return False
    End If

    ' Begin 1, end 10 and increment -2 is rejected here. Equal begin and end also require a
    ' positive increment.
    If DoubleValues(0) <= DoubleValues(1) AndAlso DoubleValues(2) < 0 Then
      MsgBox("The Increment value must be a positive value when the End value is greater than the Begin value.", MsgBoxStyle.Exclamation, "Invalid Value")
      Return False
    End If

    ' Begin 10, end 1 and increment 2 is rejected, while increment -3 passes.
    If DoubleValues(0) > DoubleValues(1) AndAlso DoubleValues(2) > 0 Then
      MsgBox("The Increment value must be a negative value when the End value is less than the Begin value.", MsgBoxStyle.Exclamation, "Invalid Value")
      Return False
    End If

    Return True
  End Function

End Class
