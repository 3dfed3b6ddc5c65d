Option Explicit On
Option Strict On

Imports System.Windows.Forms
Imports System.Collections

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

    ''' <summary>
    ''' Combobox that displays all label step units. 
    ''' </summary>
    ''' <remarks></remarks>
	<System.ComponentModel.Description("Combobox that displays all label step units."), System.ComponentModel.ToolboxItem(True)> _
 <System.ComponentModel.DesignTimeVisible(True)> _
 Partial Public Class LabelStepUnitComboBox

        Public Sub New()

            MyBase.New()

            InitializeComponent()
            ' DropDownList blocks free typing, so any selection is one of the unit strings built
            ' by UpdateUnits.
            MyBase.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            ' The field initializer has already run, so itsPluralFlag is False and the list starts
            ' singular.
            UpdateUnits(itsPluralFlag)

        End Sub

#Region " public properties "

        ''' <summary>
        ''' Gets the combobox DrowDownStyle. This property is always ComboBoxStyle.DropDownList.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads ReadOnly Property DropDownStyle() As System.Windows.Forms.ComboBoxStyle
            Get
                ' This hides the base setter only when the control is accessed through this type.
                Return MyBase.DropDownStyle
            End Get
        End Property

        ''' <summary>
        ''' Gets the combobox DataSource. This property is Read Only.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads ReadOnly Property DataSource() As Object
            Get
                ' The property is read-only so the unit strings bound by UpdateUnits stay the data
                ' source.
                Return MyBase.DataSource
            End Get
        End Property

        ''' <summary>
        ''' Gets the objects in the combobox list. This property is Read Only.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overloads ReadOnly Property Items() As IList
            Get
                ' This returns a read-only wrapper, and adding or removing items through it throws
                ' NotSupportedException.
                Return ArrayList.ReadOnly(MyBase.Items)
            End Get
        End Property

        ''' <summary>
        ''' Gets and sets the selected step unit.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property SelectedUnit() As LabelStepUnit
            Get

                ' Day is returned when the selected text matches no enum name.
                SelectedUnit = LabelStepUnit.Day

                Dim localLabelStepUnitArray As LabelStepUnit() = _
                    CType([Enum].GetValues(GetType(LabelStepUnit)), LabelStepUnit())

                ' An item must be selected, because a Nothing SelectedItem throws here.
                Dim selectedItem As String = Me.SelectedItem.ToString

                If itsPluralFlag Then
                    ' This strips the trailing s added in plural mode, for example "days" becomes
                    ' "day".
                    selectedItem = selectedItem.Substring(0, selectedItem.Length - 1)
                End If

                For index As Int32 = 0 To localLabelStepUnitArray.Length - 1
                    ' Enum names are lower-cased the same way UpdateUnits built the list text.
                    If localLabelStepUnitArray(index).ToString.ToLower = selectedItem Then
                        SelectedUnit = localLabelStepUnitArray(index)
                        Exit For
                    End If
                Next

            End Get
            Set(ByVal Value As LabelStepUnit)

                ' This must build the same text as UpdateUnits, for example Day with Plural set
                ' gives "days".
                Dim stringValue As String = Value.ToString.ToLower

                If itsPluralFlag Then
                    stringValue &= "s"
                End If

                Me.SelectedItem = stringValue

            End Set
        End Property

        ''' <summary>
        ''' Gets and set whether the units will be plural strings.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Plural() As Boolean
            Get
                Return itsPluralFlag
            End Get
            Set(ByVal Value As Boolean)
                ' Equal values are skipped so the data source is not rebound when nothing changes.
                If Value <> itsPluralFlag Then
                    UpdateUnits(Value)
                End If
            End Set
        End Property

#End Region

#Region " private methods "

        ''' <summary>
        ''' Updates the combobox unit list to plural or singular.
        ''' </summary>
        ''' <param name="plural"><c>True</c> to update the step units to plural. <c>False</c> for singular.</param>
        ''' <remarks></remarks>
        Private Sub UpdateUnits(ByVal plural As Boolean)

            ' Enum.GetValues returns values in ascending numeric order, so the list follows that
            ' order.
            Dim stepUnitArray As LabelStepUnit() = _
                CType([Enum].GetValues(GetType(LabelStepUnit)), LabelStepUnit())

            Dim stringArray(stepUnitArray.Length - 1) As String

            For index As Int32 = 0 To stringArray.Length - 1
                stringArray(index) = stepUnitArray(index).ToString.ToLower
                If plural Then
                    stringArray(index) &= "s"
                End If
            Next

            ' The list is bound through MyBase because this type's DataSource property is
            ' read-only.
            MyBase.DataSource = stringArray

            ' The flag is set after binding, because SelectedUnit relies on it agreeing with the
            ' list text.
            itsPluralFlag = plural

        End Sub

#End Region

        Private itsPluralFlag As Boolean = False

    End Class

End Namespace
