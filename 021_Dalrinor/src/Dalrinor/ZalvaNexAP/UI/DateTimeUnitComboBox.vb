' Shows a fixed drop-down list of DateTimeIncrement values chosen by a unit type. The constructor
' locks the style to DropDownList and then sets the unit type, whose setter loads the matching
' array as the data source. SelectedItem and DropDownStyle shadow the base members to give a typed
' selection and a read-only style.
Option Strict On

Imports Dalrinor.ZalvaNexAP.Common

Namespace Dalrinor.ZalvaNexAP.UI

  ''' <summary>
  ''' Combobox that displays date/time units.
  ''' </summary>
  <System.ComponentModel.Description("Combobox that displays date/time units."), _
  System.ComponentModel.ToolboxItem(True), _
  System.ComponentModel.DesignTimeVisible(True)> _
  Public Class DateTimeUnitComboBox

    Public Sub New()
      MyBase.New()
      InitializeComponent()

      MyBase.DropDownStyle = ComboBoxStyle.DropDownList
      DateTimeUnit = DateTimeUnitType.All
    End Sub

    Private itsUnitType As DateTimeUnitType

    <System.ComponentModel.Description("Type of units displayed by this combobox.")> _
    Public Property DateTimeUnit() As DateTimeUnitType
      Get
        Return (itsUnitType)
      End Get
      Set(ByVal Value As DateTimeUnitType)
        ' Only a changed unit type rebuilds the list, so assigning the current value again keeps
        ' the data source and the selection as they are.
        If (Value <> itsUnitType) Then
          ' A value that matches none of the cases below leaves this one-element array, holding
          ' Nothing, as the data source.
          Dim aValueList() As DateTimeIncrement = New DateTimeIncrement(0) {Nothing}

          Select Case Value
            Case DateTimeUnitType.All
              aValueList = DateTimeIncrement.GetAll()
            Case DateTimeUnitType.DateUnit
              aValueList = DateTimeIncrement.GetAllDateIncrementors()
            Case DateTimeUnitType.TimeUnit
              aValueList = DateTimeIncrement.GetAllTimeIncrementors()
            Case DateTimeUnitType.SupportedAPUnit
              aValueList = DateTimeIncrement.GetAllAPIncrementors()
          End Select
          itsUnitType = Value
          MyBase.DataSource = aValueList
        End If
      End Set
    End Property

    ''' <summary>
    ''' Gets or sets the currently selected date/time increment
    ''' </summary>
    Public Overloads Property SelectedItem() As DateTimeIncrement
      Get
        ' Items come from the DateTimeIncrement arrays used as the data source; with no selection
        ' this returns Nothing.
        Return (CType(MyBase.SelectedItem, DateTimeIncrement))
      End Get
      Set(ByVal Value As DateTimeIncrement)
        MyBase.SelectedItem = Value
      End Set
    End Property

    ''' <summary>
    ''' Shadowing without a setter stops callers holding this type from leaving the DropDownList
    ''' style the constructor sets.
    ''' </summary>
    Public Overloads ReadOnly Property DropDownStyle() As System.Windows.Forms.ComboBoxStyle
      Get
        Return (MyBase.DropDownStyle)
      End Get
    End Property

  End Class

End Namespace
