' A Windows Forms editor for one value of a typed parameter. It shows one of three overlapping
' layouts, an enumeration combo, a split panel of text boxes and unit choices, or a distribution
' panel, picked from the exact runtime class of the ASType given through DataType. Values go in
' through SetEditorData and come out through GetEditorData, and both dispatch on that same class
' name. Value, Begin, Low and Minimum editors are primary: they show unit and distribution combos
' and push each choice to the secondary editors registered with AddSecondaryEditor, which only
' show those choices in labels. Set Type before DataType, because the layout depends on that role.
Option Explicit On
Option Strict On

Public Class DataEditor

#Region "Members and constructor"
    ''' <summary>
    ''' The role of this editor within a group. Value, Begin, Low and Minimum make it primary (see
    ''' IsPrimaryDataEditor). Every other member makes it secondary, so it mirrors units and
    ''' distribution choices from its primary.
    ''' </summary>
    Public Enum EditType
        Value
        Begin
        [End]
        Increment
        High
        Low
        Minimum
        Maximum
        MarginOfError
    End Enum

    ''' <summary>
    ''' None means units are picked from a plain list. The other two mean that a mouse-down on a
    ''' units combo opens a UnitsEditor dialog that builds a distance-per-time or
    ''' distance-per-time-squared unit string.
    ''' </summary>
    Private Enum UnitEditorType
        None
        Distance_Time
        Distance_Time_Time
    End Enum

    ''' <summary>
    ''' The default of Value makes a new editor primary until Type is set.
    ''' </summary>
    Private m_EditType As EditType = EditType.Value

    ''' <summary>
    ''' Stays Nothing until DataType is set. While it is Nothing, no layout is shown, GetEditorData
    ''' returns an empty EditorData and SetEditorData does nothing.
    ''' </summary>
    Private m_Type As ASType = Nothing
    ''' <summary>
    ''' Reset to None on every DataType change. Only InitializeForAllOtherTypes sets it, for
    ''' velocity or acceleration units on a primary editor.
    ''' </summary>
    Private m_UnitEditorType As UnitEditorType = UnitEditorType.None
    ''' <summary>
    ''' Editors notified when this primary's unit or distribution selection changes. Nothing removes
    ''' entries, and adding the same editor twice notifies it twice.
    ''' </summary>
    Private m_SecondaryEditors As New List(Of DataEditor)

    ''' <summary>
    ''' The enumeration panel, the split container and the distribution table are all docked to fill
    ''' the same area, so SetVisibleAndEnabled decides which one the user sees.
    ''' InitializeForASType(Nothing) starts with all three hidden.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        'Set up the Enumeration pnl
        pnlEnum.Dock = DockStyle.Fill
        'Set up the Standard splitter
        splStandard.Dock = DockStyle.Fill
        'Set up the Distribution panel
        tlpDist.Dock = DockStyle.Fill
        ' Assigned once here. DataType changes never rebind this list and only toggle its
        ' visibility.
        cboDistTime.DataSource = ASConst.TimeUnits.AllTimeUnits

        InitializeForASType(Nothing)
    End Sub

#End Region '----------------------------------------------------------------

#Region "Properties"
    ''' <summary>
    ''' Besides storing the role, the setter captions the group box with the enum name, so [End]
    ''' shows as "End". It does not rebuild the layout, so it must be set before DataType.
    ''' </summary>
    Public Property Type() As EditType
        Get
            Return m_EditType
        End Get
        Set(ByVal value As EditType)
            m_EditType = value

            ' Spelled out by hand because the enum name has no space.
            If m_EditType = EditType.MarginOfError Then
                Me.grpBox.Text = "Margin of Error"
            Else
                Me.grpBox.Text = m_EditType.ToString
            End If
        End Set
    End Property

    'Use WriteOnly as we don't want user to get the value
    Public WriteOnly Property DataType() As ASType
        Set(ByVal value As ASType)
            ' Rebuilds the whole layout and resets the unit editor mode. Any values already
            ' entered are not carried over.
            InitializeForASType(value)
        End Set
    End Property

    Public Property Label1() As String
        Get
            Return Me.lblUnits1.Text
        End Get
        Set(ByVal value As String)
            Me.lblUnits1.Text = value
        End Set
    End Property

    Public Property Label2() As String
        Get
            Return Me.lblUnits2.Text
        End Get
        Set(ByVal value As String)
            Me.lblUnits2.Text = value
        End Set
    End Property

    Public Property CheckBoxDescription() As String
        Get
            Return Me.chkVal1.Text
        End Get
        Set(ByVal value As String)
            Me.chkVal1.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the current controls into a new EditorData each time it is called. See
    ''' PopulateEditorData for how the data type is chosen.
    ''' </summary>
    Public Function GetEditorData() As EditorData
        Return PopulateEditorData()
    End Function

    ''' <summary>
    ''' Only has an effect after DataType is set, since the layout and the dispatch both depend on
    ''' m_Type.
    ''' </summary>
    Public Sub SetEditorData(ByVal value As EditorData)
        InitFromEditorData(value)
    End Sub

    ''' <summary>
    ''' Register each secondary editor here so that later selection changes in this editor reach it.
    ''' </summary>
    Public Sub AddSecondaryEditor(ByVal theDataEditor As DataEditor)
        m_SecondaryEditors.Add(theDataEditor)
    End Sub

    ''' <summary>
    ''' Ignored when this editor is itself primary. ForLabel1 picks which unit label to set. For the
    ''' first label, IsEnumType hides and disables txtVal1, because choosing an enumeration entry in
    ''' the primary replaces the number.
    ''' </summary>
    Public Sub SetLabelFromPrimaryEditor(ByVal theText As String, ByVal ForLabel1 As Boolean, ByVal IsEnumType As Boolean)   'Called when secondary editors need to have their units set based on what the user has selected in this (Primary) editor
        If Not (IsPrimaryDataEditor) Then
            If (ForLabel1) Then
                lblUnits1.Text = theText
                ' A hidden txtVal1 is also disabled, which makes
                ' PopulateEditorDataForDist_Time_Enum store an empty first value.
                SetVisibleAndEnabled(Me.txtVal1, Not (IsEnumType))
            Else
                lblUnits2.Text = theText
            End If
        End If
    End Sub

    ''' <summary>
    ''' Also selects the text in the secondary's own cboDist, which stays hidden. That selection
    ''' raises cboDist_SelectedValueChanged, which shows the right number of argument boxes, and it
    ''' is what PopulateEditorDataForDistributionType reads back for this editor.
    ''' </summary>
    Public Sub SetDistFromPrimayrEditor(ByVal theText As String)    'Called when the secondary editor needs set the distribution type
        cboDist.SelectedItem = theText
        lblDist.Text = theText
    End Sub

    ''' <summary>
    ''' Only the label changes. A secondary's cboDistTime keeps its own selection, and that
    ''' selection is what it saves.
    ''' </summary>
    Public Sub SetDistTimeFromPrimaryEditor(ByVal theText As String)    'Called when the secondary editor needs set the distribution time units
        lblDistTime.Text = theText
    End Sub

    ''' <summary>
    ''' Derived only from m_EditType. Every layout and data path that differs between primary and
    ''' secondary checks this property.
    ''' </summary>
    Private ReadOnly Property IsPrimaryDataEditor() As Boolean
        Get
            Select Case m_EditType
                Case EditType.Value, EditType.Begin, EditType.Low, EditType.Minimum
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

#End Region '------------------------------------------------------------------

#Region "EditorData"
    ''' <summary>
    ''' Chooses a format by the exact class name of m_Type, so a subclass of a listed type falls
    ''' through to PopulateEditorDataForAllOtherTypes. A NumberAndUnitType whose units are
    ''' DIST_TIME_ENUM gets its own format because its first value may be replaced by an enumeration
    ''' entry.
    ''' </summary>
    Private Function PopulateEditorData() As EditorData
        If Not (IsNothing(m_Type)) Then
            Dim theNumberAndUnitAType As NumberAndUnitType

            Select Case m_Type.GetType.ToString
                Case GetType(EnumType).ToString
                    Return PopulateEditorDataForEnumType()
                Case GetType(DistributionType).ToString
                    Return PopulateEditorDataForDistributionType()
                Case GetType(NumberAndUnitType).ToString
                    theNumberAndUnitAType = CType(m_Type, NumberAndUnitType)
                    If theNumberAndUnitAType.UnitType = Units.DIST_TIME_ENUM Then
                        Return PopulateEditorDataForDist_Time_Enum()
                    Else
                        Return PopulateEditorDataForAllOtherTypes()
                    End If
                Case GetType(DataFileType).ToString
                    Return PopulateEditorDataForDataFileType()
                Case Else
                    Return PopulateEditorDataForAllOtherTypes()
            End Select
        Else
            ' With no data type set there is nothing to read, so an empty EditorData is returned.
            Return New EditorData
        End If
    End Function

    Private Function PopulateEditorDataForEnumType() As EditorData
        ' With no entry selected, the result is an empty EditorData, not one with an empty string.
        If Me.cboEnum.SelectedIndex >= 0 Then
            Return New EditorData(Me.cboEnum.SelectedItem.ToString, String.Empty, String.Empty, String.Empty, String.Empty, False, m_Type.GetType.ToString)
        Else
            Return New EditorData
        End If
    End Function

    Private Function PopulateEditorDataForDistributionType() As EditorData
        Dim theDistType As String = String.Empty
        Dim theDistTime As String = String.Empty

        ' Either combo may have no selection; its slot then stays an empty string.
        If Me.cboDist.SelectedIndex >= 0 Then
            theDistType = Me.cboDist.SelectedItem.ToString
        End If
        If Me.cboDistTime.SelectedIndex >= 0 Then
            theDistTime = Me.cboDistTime.SelectedItem.ToString
        End If

        ' An argument box disabled by cboDist_SelectedValueChanged is saved as an empty string.
        ' For example, a two-parameter distribution gives two decimal strings and one empty third
        ' argument. IIf evaluates both branches, which is harmless here because neither has side
        ' effects.
        Return New EditorData(theDistType, theDistTime, _
                              IIf(Me.numArg1.Enabled, Me.numArg1.Value, String.Empty).ToString, _
                              IIf(Me.numArg2.Enabled, Me.numArg2.Value, String.Empty).ToString, _
                              IIf(Me.numArg3.Enabled, Me.numArg3.Value, String.Empty).ToString, _
                              False, m_Type.GetType.ToString)
    End Function

    ''' <summary>
    ''' A primary reports its combo selections, and a secondary reports the unit text mirrored into
    ''' its labels.
    ''' </summary>
    Private Function PopulateEditorDataForDist_Time_Enum() As EditorData
        Dim theString1 As String = Me.lblUnits1.Text
        Dim theString2 As String = Me.lblUnits2.Text

        If IsPrimaryDataEditor Then
            If Me.cboUnits1.SelectedIndex >= 0 Then
                theString1 = Me.cboUnits1.SelectedItem.ToString
            End If
            If (Me.cboUnits2.SelectedIndex >= 0) Then
                theString2 = Me.cboUnits2.SelectedItem.ToString
            End If
        End If
        ' When an enumeration entry is selected, txtVal1 is disabled and the first value is saved
        ' empty, so the entry's text in the units slot carries the meaning.
        Return New EditorData(IIf(Me.txtVal1.Enabled, Me.txtVal1.Text, String.Empty).ToString, Me.txtVal2.Text, theString1, theString2, String.Empty, Me.chkVal1.Checked, m_Type.GetType.ToString)
    End Function

    ''' <summary>
    ''' Only the combo selection and the check box are saved. The selected item's text goes in the
    ''' third string argument.
    ''' </summary>
    Private Function PopulateEditorDataForDataFileType() As EditorData
        Dim theStringValue As String = String.Empty

        If Me.cboUnits1.SelectedIndex >= 0 Then
            theStringValue = Me.cboUnits1.SelectedItem.ToString
        End If
        Return New EditorData(String.Empty, String.Empty, theStringValue, String.Empty, String.Empty, Me.chkVal1.Checked, m_Type.GetType.ToString)
    End Function

    ''' <summary>
    ''' Secondaries have no visible unit combos, so their label text, as pushed from the primary, is
    ''' saved instead.
    ''' </summary>
    Private Function PopulateEditorDataForAllOtherTypes() As EditorData
        Dim theString1 As String = Me.lblUnits1.Text
        Dim theString2 As String = Me.lblUnits2.Text

        If IsPrimaryDataEditor Then
            If Me.cboUnits1.SelectedIndex >= 0 Then
                theString1 = Me.cboUnits1.SelectedItem.ToString
            End If
            If (Me.cboUnits2.SelectedIndex >= 0) Then
                theString2 = Me.cboUnits2.SelectedItem.ToString
            End If
        End If
        Return New EditorData(Me.txtVal1.Text, Me.txtVal2.Text, theString1, theString2, String.Empty, Me.chkVal1.Checked, m_Type.GetType.ToString)
    End Function

    ''' <summary>
    ''' There is no NumberAndUnitType case, so DIST_TIME_ENUM data is restored through
    ''' InitAllOtherTypesFromEditorData. That works because both formats keep their units in Value3
    ''' and Value4.
    ''' </summary>
    Private Sub InitFromEditorData(ByVal theEData As EditorData)
        If Not (IsNothing(m_Type)) Then
            Select Case m_Type.GetType.ToString
                Case GetType(EnumType).ToString
                    InitEnumerationFromEditorData(theEData)
                Case GetType(DistributionType).ToString
                    InitDistributionFromEditorData(theEData)
                Case GetType(DataFileType).ToString
                    InitDataFileTypeFromEditorData(theEData)
                Case Else
                    InitAllOtherTypesFromEditorData(theEData)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' GetEnumEntry maps the stored text back to an entry for selection in the combo. Nothing
    ''' clears the selection.
    ''' </summary>
    Private Sub InitEnumerationFromEditorData(ByVal theEData As EditorData)
        If Not (IsNothing(theEData)) Then
            Dim theEnumType As EnumType = CType(m_Type, EnumType)
            Me.cboEnum.SelectedItem = theEnumType.GetEnumEntry(theEData.Value1)
        Else
            Me.cboEnum.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' All three argument boxes are zeroed first, so an argument stored empty or missing shows as
    ''' 0.
    ''' </summary>
    Private Sub InitDistributionFromEditorData(ByVal theEData As EditorData)
        Dim theDistributionType As DistributionType = CType(m_Type, DistributionType)

        Me.numArg1.Value = 0
        Me.numArg2.Value = 0
        Me.numArg3.Value = 0

        If Not (IsNothing(theEData)) Then
            ' Only a primary restores the combos. A secondary's distribution comes from its
            ' primary through SetDistFromPrimayrEditor.
            If (IsPrimaryDataEditor) Then
                Me.cboDist.SelectedItem = theEData.Value1
                If (theDistributionType.HasTimeUnits) Then
                    Me.cboDistTime.SelectedItem = theEData.Value2
                End If
            End If

            ' CDbl throws on text that is not numeric, and a NaN result is turned into 0.
            ' NumericUpDown throws if the value lies outside its Minimum to Maximum range, so
            ' stored arguments must fit the designer's limits.
            If theEData.Value3 <> String.Empty Then
                Dim num As Double = CDbl(theEData.Value3)
                Me.numArg1.Value = CDec(IIf(Double.IsNaN(num), 0, num))
            End If
            If theEData.Value4 <> String.Empty Then
                Dim num As Double = CDbl(theEData.Value4)
                Me.numArg2.Value = CDec(IIf(Double.IsNaN(num), 0, num))
            End If
            If theEData.Value5 <> String.Empty Then
                Dim num As Double = CDbl(theEData.Value5)
                Me.numArg3.Value = CDec(IIf(Double.IsNaN(num), 0, num))
            End If
        Else
            If (IsPrimaryDataEditor) Then
                Me.cboDist.SelectedIndex = -1
                If (theDistributionType.HasTimeUnits) Then
                    Me.cboDistTime.SelectedIndex = -1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Matches items by ToString and not by equality, so any item type whose text equals the stored
    ''' value is found. An unmatched value leaves the previous selection in place.
    ''' </summary>
    Private Sub InitDataFileTypeFromEditorData(ByVal theEData As EditorData)
        If Not (IsNothing(theEData)) Then
            If theEData.Value3 <> String.Empty Then
                Dim theIndex As Integer = 0
                For Each itm As Object In Me.cboUnits1.Items
                    If itm.ToString = theEData.Value3 Then
                        Me.cboUnits1.SelectedItem = itm
                        Exit For
                    End If
                Next
            Else
                Me.cboUnits1.SelectedIndex = -1
            End If
            ' Called directly so that secondary editors are updated even when the selection did
            ' not change and no event fired.
            cboUnits_SelectedValueChanged(cboUnits1, Nothing)
        Else
            Me.cboUnits1.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' The text boxes, check box and labels are filled for every role. Only a primary then restores
    ''' its unit combos.
    ''' </summary>
    Private Sub InitAllOtherTypesFromEditorData(ByVal theEData As EditorData)
        If Not (IsNothing(theEData)) Then
            Me.txtVal1.Text = theEData.Value1
            Me.txtVal2.Text = theEData.Value2
            Me.chkVal1.Checked = theEData.BoolValue
            Me.lblUnits1.Text = theEData.Value3
            Me.lblUnits2.Text = theEData.Value4

            If IsPrimaryDataEditor Then
                ' None means the combo holds a list from a data source, so the stored unit is
                ' looked up in that list and not added to it.
                If (m_UnitEditorType = UnitEditorType.None) Then
                    If theEData.Value3 <> String.Empty Then
                        Dim theIndex As Integer = 0
                        ' Matched by ToString because the DIST_TIME_ENUM list mixes EnumEntry
                        ' objects with strings, so comparing against the stored string alone would
                        ' miss enumeration entries.
                        For Each itm As Object In Me.cboUnits1.Items
                            If itm.ToString = theEData.Value3 Then
                                Me.cboUnits1.SelectedItem = itm
                                Exit For
                            End If
                        Next
                    Else
                        Me.cboUnits1.SelectedIndex = -1
                    End If
                    ' These direct handler calls push the restored units to secondary editors and
                    ' set txtVal1 visibility for enumeration entries, even when the selected index
                    ' did not change.
                    cboUnits_SelectedValueChanged(cboUnits1, Nothing)
                    If theEData.Value4 <> String.Empty Then
                        Me.cboUnits2.SelectedItem = theEData.Value4
                    Else
                        Me.cboUnits2.SelectedIndex = -1
                    End If
                    cboUnits_SelectedValueChanged(cboUnits2, Nothing)
                Else
                    ' Velocity and acceleration combos have no data source, because
                    ' InitializeForAllOtherTypes set it to Nothing and bound no list. Their items
                    ' can therefore be edited directly, and each combo is rebuilt to hold just the
                    ' stored composed unit, as the dialog in cboUnits_MouseDown would leave it.
                    Me.cboUnits1.Items.Clear()
                    Me.cboUnits2.Items.Clear()
                    If theEData.Value3 <> String.Empty Then
                        Me.cboUnits1.Items.Add(theEData.Value3)
                        Me.cboUnits1.SelectedItem = theEData.Value3
                    Else
                        Me.cboUnits1.SelectedIndex = -1
                    End If
                    If theEData.Value4 <> String.Empty Then
                        Me.cboUnits2.Items.Add(theEData.Value4)
                        Me.cboUnits2.SelectedItem = theEData.Value4
                    Else
                        Me.cboUnits2.SelectedIndex = -1
                    End If
                End If
            End If
        Else
            ' A Nothing EditorData clears every field of the standard layout.
            Me.txtVal1.Text = String.Empty
            Me.txtVal2.Text = String.Empty
            Me.chkVal1.Checked = False
            Me.cboUnits1.SelectedIndex = -1
            Me.cboUnits2.SelectedIndex = -1
            Me.lblUnits1.Text = String.Empty
            Me.lblUnits2.Text = String.Empty
        End If
    End Sub
#End Region

#Region "Initialization"
    ''' <summary>
    ''' Stores the type and hides all three layouts before deciding which one to show. This order
    ''' guarantees that a previous type's layout never stays visible.
    ''' </summary>
    Private Sub InitializeForASType(ByVal theASType As ASType)
        m_Type = theASType
        m_UnitEditorType = UnitEditorType.None
        SetVisibleAndEnabled(Me.splStandard, False)
        SetVisibleAndEnabled(Me.pnlEnum, False)
        SetVisibleAndEnabled(Me.tlpDist, False)

        ' A Nothing type leaves every layout hidden.
        If IsNothing(theASType) Then Exit Sub

        Select Case theASType.GetType.ToString
            Case GetType(EnumType).ToString
                InitializeForEnumeration()
            Case GetType(DistributionType).ToString
                InitializeForDistribution()
            Case Else
                InitializeForAllOtherTypes()
        End Select

    End Sub

    Private Sub InitializeForEnumeration()
        ' WinForms does not allow Items to be modified while a DataSource is bound, so the binding
        ' is removed before clearing.
        Me.cboEnum.DataSource = Nothing
        If cboEnum.Items.Count > 0 Then
            cboEnum.Items.Clear()
        End If
        Dim theEnumType As EnumType = CType(m_Type, EnumType)
        Me.cboEnum.DataSource = theEnumType.EnumValues
        SetVisibleAndEnabled(pnlEnum, True)
    End Sub

    ''' <summary>
    ''' A primary shows editable combos and a secondary shows labels in the same places. The time
    ''' unit control appears only when the distribution type has time units.
    ''' </summary>
    Private Sub InitializeForDistribution()
        Dim theDistributionType As DistributionType = CType(m_Type, DistributionType)

        If IsPrimaryDataEditor Then
            SetVisibleAndEnabled(Me.lblDist, False)
            SetVisibleAndEnabled(Me.lblDistTime, False)
            SetVisibleAndEnabled(Me.cboDist, True)
            SetVisibleAndEnabled(Me.cboDistTime, theDistributionType.HasTimeUnits)
        Else
            SetVisibleAndEnabled(Me.cboDist, False)
            SetVisibleAndEnabled(Me.cboDistTime, False)
            SetVisibleAndEnabled(Me.lblDist, True)
            SetVisibleAndEnabled(Me.lblDistTime, theDistributionType.HasTimeUnits)
        End If

        ' Chooses between the two distribution lists on DefaultAllowed. Rebinding can change the
        ' selection and so raise cboDist_SelectedValueChanged.
        If theDistributionType.DefaultAllowed Then
            cboDist.DataSource = ASConst.DistTypes.AllDistTypesWithDefault
        Else
            cboDist.DataSource = ASConst.DistTypes.AllDistTypes
        End If

        SetVisibleAndEnabled(Me.tlpDist, True)

    End Sub

    ''' <summary>
    ''' Every control in the split container is hidden and unbound first, so each case below only
    ''' turns on what it needs.
    ''' </summary>
    Private Sub InitializeForAllOtherTypes()

        SetVisibleAndEnabled(Me.txtVal1, False)
        SetVisibleAndEnabled(Me.txtVal2, False)
        SetVisibleAndEnabled(Me.chkVal1, False)
        SetVisibleAndEnabled(Me.cboUnits1, False)
        ' Unbound so that the Items.Clear calls below, and later direct Items edits, do not fail
        ' on a bound list.
        Me.cboUnits1.DataSource = Nothing
        SetVisibleAndEnabled(Me.cboUnits2, False)
        Me.cboUnits2.DataSource = Nothing
        SetVisibleAndEnabled(Me.lblUnits1, False)
        SetVisibleAndEnabled(Me.lblUnits2, False)
        ' Both panels are expanded again because a previous type may have collapsed one of them.
        Me.splStandard.Panel1Collapsed = False
        Me.splStandard.Panel2Collapsed = False

        If cboUnits1.Items.Count > 0 Then
            cboUnits1.Items.Clear()
        End If
        If cboUnits2.Items.Count > 0 Then
            cboUnits2.Items.Clear()
        End If

        Select Case m_Type.GetType.ToString

            ' A single text value with no units, so the second panel is collapsed.
            Case GetType(StringType).ToString, GetType(IntegerType).ToString, GetType(DoubleType).ToString, _
                 GetType(DataFileCellType).ToString
                'Show Val1 only
                SetVisibleAndEnabled(Me.txtVal1, True)
                Me.splStandard.Panel2Collapsed = True

            Case GetType(BooleanType).ToString
                'Show CheckBox only
                SetVisibleAndEnabled(Me.chkVal1, True)
                Me.splStandard.Panel2Collapsed = True

            ' Shows only the units combo, with the first panel collapsed. No list is bound here,
            ' so its items must come from InitializeComboBoxDataSource.
            Case GetType(DataFileType).ToString
                SetVisibleAndEnabled(Me.cboUnits1, True)
                Me.splStandard.Panel1Collapsed = True
            ' One number with units on the first combo. A secondary gets a label instead, filled
            ' by its primary.
            Case GetType(NumberAndUnitType).ToString
                SetVisibleAndEnabled(Me.txtVal1, True)

                Dim theNumberAndUnitAType As NumberAndUnitType = CType(m_Type, NumberAndUnitType)

                Select Case theNumberAndUnitAType.UnitType
                    Case Units.TIME
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits1, True)
                            Me.cboUnits1.DataSource = ASConst.TimeUnits.AllTimeUnitsAbb
                        Else
                            SetVisibleAndEnabled(Me.lblUnits1, True)
                        End If
                    Case Units.DISTANCE
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits1, True)
                            Me.cboUnits1.DataSource = ASConst.DistanceUnits.AllDistanceUnits
                        Else
                            SetVisibleAndEnabled(Me.lblUnits1, True)
                        End If
                    Case Units.ROTATE
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits1, True)
                            Me.cboUnits1.DataSource = ASConst.RotateUnits.AllRotateUnits
                        Else
                            SetVisibleAndEnabled(Me.lblUnits1, True)
                        End If
                    ' No list is bound. The combo's single item comes from the UnitsEditor dialog
                    ' opened in cboUnits_MouseDown.
                    Case Units.VELOCITY
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits1, True)
                            m_UnitEditorType = UnitEditorType.Distance_Time
                        Else
                            SetVisibleAndEnabled(Me.lblUnits1, True)
                        End If
                    Case Units.ACCEL
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits1, True)
                            m_UnitEditorType = UnitEditorType.Distance_Time_Time
                        Else
                            SetVisibleAndEnabled(Me.lblUnits1, True)
                        End If
                    ' One list holds the type's enumeration entries followed by every time unit
                    ' and every distance unit. Choosing an EnumEntry hides txtVal1 in
                    ' cboUnits_SelectedValueChanged.
                    Case Units.DIST_TIME_ENUM
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits1, True)
                            Dim theList As New List(Of Object)
                            For Each anEnum As EnumEntry In theNumberAndUnitAType.EnumValues
                                theList.Add(anEnum)
                            Next
                            For Each TimeUnit As String In ASConst.TimeUnits.AllTimeUnits
                                theList.Add(TimeUnit)
                            Next
                            For Each DistanceUnit As String In ASConst.DistanceUnits.AllDistanceUnits
                                theList.Add(DistanceUnit)
                            Next
                            Me.cboUnits1.DataSource = theList
                        Else
                            SetVisibleAndEnabled(Me.lblUnits1, True)
                        End If
                    Case Else
                End Select

            ' Two numbers sharing one unit. lblUnits1 is always shown, and the unit choice moves
            ' to the second combo or label.
            Case GetType(NumbersAndUnitType).ToString
                SetVisibleAndEnabled(Me.txtVal1, True)
                SetVisibleAndEnabled(Me.txtVal2, True)
                SetVisibleAndEnabled(Me.lblUnits1, True)
                Dim theNumbersAndUnitAType As NumbersAndUnitType = CType(m_Type, NumbersAndUnitType)

                Select Case theNumbersAndUnitAType.UnitType
                    Case Units.TIME
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits2, True)
                            Me.cboUnits2.DataSource = ASConst.TimeUnits.AllTimeUnitsAbb
                        Else
                            SetVisibleAndEnabled(Me.lblUnits2, True)
                        End If
                    Case Units.DISTANCE
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits2, True)
                            Me.cboUnits2.DataSource = ASConst.DistanceUnits.AllDistanceUnits
                        Else
                            SetVisibleAndEnabled(Me.lblUnits2, True)
                        End If
                    Case Units.ROTATE
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits2, True)
                            Me.cboUnits2.DataSource = ASConst.RotateUnits.AllRotateUnits
                        Else
                            SetVisibleAndEnabled(Me.lblUnits2, True)
                        End If
                    Case Units.VELOCITY
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits2, True)
                            m_UnitEditorType = UnitEditorType.Distance_Time
                        Else
                            SetVisibleAndEnabled(Me.lblUnits2, True)
                        End If
                    Case Units.ACCEL
                        If Me.IsPrimaryDataEditor Then
                            SetVisibleAndEnabled(Me.cboUnits2, True)
                            m_UnitEditorType = UnitEditorType.Distance_Time_Time
                        Else
                            SetVisibleAndEnabled(Me.lblUnits2, True)
                        End If
                    Case Else
                End Select
            Case Else

        End Select

        ' The split container is shown last, after its children are configured.
        SetVisibleAndEnabled(Me.splStandard, True)
    End Sub

    ''' <summary>
    ''' Binds a caller-supplied list to one units combo. For example, this is the only way the
    ''' DataFileType layout gets items in cboUnits1, since InitializeForAllOtherTypes binds none.
    ''' The flag picks the first combo when True.
    ''' </summary>
    Public Sub InitializeComboBoxDataSource(ByVal theForCbo1Flag As Boolean, ByVal theDataSource As List(Of Object))
        If theForCbo1Flag Then
            Me.cboUnits1.DataSource = theDataSource
        Else
            Me.cboUnits2.DataSource = theDataSource
        End If
    End Sub

#End Region '----------------------------------------------------------------

#Region "Events"

    ''' <summary>
    ''' Runs on every keystroke and also again when this handler rewrites Text itself.
    ''' </summary>
    Private Sub txtVal1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtVal1.TextChanged
        'Handles the case where the user may be trying to enter an invalid number. This code ensures that we only have numbers 
        'in the Value1 text box.
        If Not (IsNothing(m_Type)) Then
            ' Needed because "Infinite".StartsWith(String.Empty) is True. Without this exit,
            ' clearing the box, including the clearing done below, would immediately turn it into
            ' "Infinite".
            If Me.txtVal1.Text = String.Empty Then Exit Sub

            Select Case m_Type.GetType.ToString
                Case GetType(IntegerType).ToString
                    'If the text is the start of "Infinite" or "Default", complete that word.
                    'Otherwise keep only numbers.
                    If "Infinite".StartsWith(Me.txtVal1.Text, True, Nothing) Then
                        txtVal1.Text = "Infinite"
                    ElseIf "Default".StartsWith(Me.txtVal1.Text, True, Nothing) Then
                        txtVal1.Text = "Default"
                    ElseIf Me.txtVal1.Text.Contains(".") OrElse (Not (IsNumeric(Me.txtVal1.Text)) AndAlso Me.txtVal1.Text <> "-") Then
                        Me.txtVal1.Text = String.Empty
                    End If
                Case GetType(DoubleType).ToString, GetType(NumberAndUnitType).ToString
                    If "Infinite".StartsWith(Me.txtVal1.Text, True, Nothing) Then
                        txtVal1.Text = "Infinite"
                    ElseIf Not (IsNumeric(Me.txtVal1.Text)) AndAlso Not (Me.txtVal1.Text.EndsWith(".")) AndAlso Not (Me.txtVal1.Text = "-") Then
                        Me.txtVal1.Text = String.Empty
                    End If
                Case Else
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Only acts in the velocity and acceleration modes. In None mode the combo opens its bound
    ''' list as usual.
    ''' </summary>
    Private Sub cboUnits_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboUnits1.MouseDown, cboUnits2.MouseDown
        Dim theControl As ComboBox = CType(sender, ComboBox)
        ' None means the combo has a normal list, so no dialog is needed.
        If m_UnitEditorType = UnitEditorType.None Then Exit Sub

        Dim theEditor As UnitsEditor = Nothing
        Dim theDefault As String = String.Empty
        If theControl.SelectedIndex > -1 Then
            theDefault = theControl.SelectedItem.ToString
        End If
        If m_UnitEditorType = DataEditor.UnitEditorType.Distance_Time Then
            theEditor = New UnitsEditor(theControl, ASConst.DistanceUnits.AllDistanceUnits, _
                                        ASConst.TimeUnits.AllTimeUnitsAbb, theDefault)
        Else    'm_UnitEditorType = DataEditor.UnitEditorType.Distance_Time_Time
            theEditor = New UnitsEditor(theControl, ASConst.DistanceUnits.AllDistanceUnits, _
                                        ASConst.TimeUnits.AllTimeUnitsAbb, ASConst.TimeUnits.AllTimeUnitsAbb, theDefault)
        End If

        ' On OK the combo is reduced to the one composed unit string and selects it, which raises
        ' SelectedValueChanged and updates the secondary editors. Cancel leaves it unchanged.
        If theEditor.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            theControl.BeginUpdate()
            theControl.Items.Clear()
            theControl.Items.Add(theEditor.Value)
            theControl.SelectedIndex = 0
            theControl.EndUpdate()
        End If
        ' Disposed here because a form shown with ShowDialog is not disposed when it closes.
        theEditor.Dispose()

    End Sub

    ''' <summary>
    ''' Only a primary propagates. An empty selection sends an empty unit string to the secondaries.
    ''' </summary>
    Private Sub cboUnits_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboUnits1.SelectedValueChanged, cboUnits2.SelectedValueChanged
        If Not (IsPrimaryDataEditor) Then Exit Sub

        Dim IsEnumType As Boolean = False
        Dim theControl As ComboBox = CType(sender, ComboBox)
        Dim theUnitsString = String.Empty
        If theControl.SelectedIndex >= 0 Then
            ' Only the first combo can hold enumeration entries, so only it toggles txtVal1. For
            ' example, selecting an EnumEntry hides txtVal1 here and sends IsEnumType True so the
            ' secondaries hide theirs too.
            If theControl Is cboUnits1 Then
                If theControl.SelectedItem.GetType Is GetType(EnumEntry) Then
                    SetVisibleAndEnabled(Me.txtVal1, False)
                    IsEnumType = True
                Else
                    SetVisibleAndEnabled(Me.txtVal1, True)
                End If
            End If
            theUnitsString = theControl.SelectedItem.ToString
        End If
        ' The second argument tells each secondary which of its labels to update.
        For Each theEditor As DataEditor In m_SecondaryEditors
            theEditor.SetLabelFromPrimaryEditor(theUnitsString, theControl Is cboUnits1, IsEnumType)
        Next

    End Sub

    ''' <summary>
    ''' Shows only as many argument boxes as the chosen distribution needs. For example, with two
    ''' parameters numArg1 and numArg2 are shown and numArg3 is hidden and disabled, so its value is
    ''' saved empty.
    ''' </summary>
    Private Sub cboDist_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDist.SelectedValueChanged
        Dim theNumParameters As Integer
        If Me.cboDist.SelectedIndex >= 0 Then
            theNumParameters = DistributionType.GetNumParameters(DistributionType.GetDistType(Me.cboDist.SelectedItem.ToString))
            SetVisibleAndEnabled(Me.numArg1, theNumParameters >= 1)
            SetVisibleAndEnabled(Me.numArg2, theNumParameters >= 2)
            SetVisibleAndEnabled(Me.numArg3, theNumParameters >= 3)
        Else
            SetVisibleAndEnabled(Me.numArg1, False)
            SetVisibleAndEnabled(Me.numArg2, False)
            SetVisibleAndEnabled(Me.numArg3, False)
        End If

        ' Secondaries also run this handler, when SetDistFromPrimayrEditor selects their hidden
        ' combo, but only a primary forwards the choice.
        If IsPrimaryDataEditor AndAlso Me.cboDist.SelectedIndex >= 0 Then
            For Each theEditor As DataEditor In m_SecondaryEditors
                theEditor.SetDistFromPrimayrEditor(Me.cboDist.SelectedItem.ToString)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Forwards only when both a distribution and a time unit are chosen, so secondaries never get
    ''' a time unit without a distribution.
    ''' </summary>
    Private Sub cboDistTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDistTime.SelectedIndexChanged
        If IsPrimaryDataEditor AndAlso Me.cboDist.SelectedIndex >= 0 AndAlso Me.cboDistTime.SelectedIndex >= 0 Then
            For Each theEditor As DataEditor In m_SecondaryEditors
                theEditor.SetDistTimeFromPrimaryEditor(Me.cboDistTime.SelectedItem.ToString)
            Next
        End If

    End Sub

#End Region '----------------------------------------------------------

#Region "Private functions"
    ''' <summary>
    ''' Visibility and enabled state are always set together. The data methods test Enabled, so
    ''' hiding a control this way also drops its value from the saved EditorData.
    ''' </summary>
    Private Sub SetVisibleAndEnabled(ByVal theCntl As Control, ByVal theFlag As Boolean)
        theCntl.Visible = theFlag
        theCntl.Enabled = theFlag
    End Sub

#End Region '------------------------------------------------------------

End Class
