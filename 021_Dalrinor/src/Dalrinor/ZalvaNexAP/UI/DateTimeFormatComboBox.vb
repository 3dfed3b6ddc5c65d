' Drop-down list of standard date/time format specifiers, each shown as a sample date, plus a
' final "Custom..." entry. The entries live in a BindingList bound as the DataSource. SelectedMask
' looks a mask up in that list, inserts it before the Custom entry when it is new, and then
' selects it. OnSelectedIndexChanged catches picks of the Custom entry and opens a dialog. It
' applies the dialog's mask, or reverts to the last real selection if the dialog is cancelled.
Namespace Dalrinor.ZalvaNexAP.UI
<System.ComponentModel.ToolboxItem(True), _
  System.ComponentModel.Description("Combobox that displays value label masks."), _
  System.ComponentModel.DesignTimeVisible(True)> _
Public Class DateTimeFormatComboBox
    Inherits System.Windows.Forms.ComboBox

    Public itsFormats As Collections.BindingList = New Collections.BindingList
    Private itsLastSelectedItem As DateTimeFormatItem

    Public Class DateTimeFormatItem
        Implements IComparable

        Private itsFormat As String

        ''' <summary>
        ''' Shared and set once when the type initialises, so every item and the dialog preview
        ''' render the same instant.
        ''' </summary>
        Public Shared ExampleDateTime As DateTime = DateTime.Now

        Public Sub New(ByVal format As String)
            itsFormat = format
        End Sub

        Public ReadOnly Property Format() As String
            Get
                Return itsFormat
            End Get
        End Property

        Public Overridable ReadOnly Property FormattedDate() As String
            Get
                ' For example, "d" gives the current culture's short date pattern for
                ' ExampleDateTime.
                Return ExampleDateTime.ToString(itsFormat)
            End Get
        End Property

        Public Function Equals(ByVal obj As Object) As Boolean
            Return Equals(CType(obj, DateTimeFormatItem))
        End Function

        Public Function Equals(ByVal item As DateTimeFormatItem) As Boolean
            ' Equality compares only the mask text, case-sensitively, so "d" and "D" are different
            ' items.
            Return item.itsFormat.Equals(itsFormat)
        End Function

        Public Function CompareTo(ByVal obj As Object) As Integer Implements System.IComparable.CompareTo
            Return CompareTo(CType(obj, DateTimeFormatItem))
        End Function

        Public Function CompareTo(ByVal item As DateTimeFormatItem) As Integer
            ' Orders items by their mask strings.
            Return itsFormat.CompareTo(item.itsFormat)
        End Function

        Public Overrides Function ToString() As String
            ' With no DisplayMember set, the combo shows this text, so users see a sample date
            ' rather than the mask.
            Return FormattedDate
        End Function
    End Class

    Private Class CustomDateTimeFormatItem
        Inherits DateTimeFormatItem

        Public Sub New()
            MyBase.New("Custom...")
        End Sub

        Public Overrides ReadOnly Property FormattedDate() As String
            Get
                ' The sentinel shows its own label instead of formatting a date with it.
                Return Format
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One shared instance; Equals against it matches by the "Custom..." mask text.
    ''' </summary>
    Shared ReadOnly CUSTOM_FORMAT As New CustomDateTimeFormatItem()

    Public Sub New()

        ' Users can only pick entries, not type text.
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        With itsFormats
            .Add(New DateTimeFormatItem("d"))
            .Add(New DateTimeFormatItem("D"))
            .Add(New DateTimeFormatItem("f"))
            .Add(New DateTimeFormatItem("F"))
            .Add(New DateTimeFormatItem("g"))
            .Add(New DateTimeFormatItem("G"))
            .Add(New DateTimeFormatItem("m"))
            .Add(New DateTimeFormatItem("r"))
            .Add(New DateTimeFormatItem("s"))
            .Add(New DateTimeFormatItem("t"))
            .Add(New DateTimeFormatItem("T"))
            .Add(New DateTimeFormatItem("u"))
            .Add(New DateTimeFormatItem("U"))
            .Add(New DateTimeFormatItem("y"))
            ' Custom stays last; SelectedMask inserts new masks at Count - 1 to keep it there.
            .Add(CUSTOM_FORMAT)
        End With

        MyBase.DataSource = itsFormats

        ' Selects the "d" item; the next line stores that item as the first revert target for a
        ' cancelled custom pick.
        SelectedMask = "d"
        itsLastSelectedItem = CType(itsFormats(0), DateTimeFormatItem)

    End Sub

    ''' <summary>
    ''' These shadowing read-only members keep callers from changing the style or the data source,
    ''' and Items returns a read-only wrapper.
    ''' </summary>
    Public Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    Public Overloads ReadOnly Property DataSource() As Object
        Get
            Return MyBase.DataSource
        End Get
    End Property

    Public Overloads ReadOnly Property Items() As IList
        Get
            Return System.Collections.ArrayList.ReadOnly(MyBase.Items)
        End Get
    End Property

    Public Overloads Property SelectedItem() As DateTimeFormatItem
        Get
            Return CType(MyBase.SelectedItem, DateTimeFormatItem)
        End Get
        Set(ByVal Value As DateTimeFormatItem)
            MyBase.SelectedItem = Value
        End Set
    End Property

    Public Property SelectedMask() As String
        Get
            If Not IsNothing(SelectedItem) Then
                Return SelectedItem.Format
            Else
                ' With nothing selected, "d" is reported.
                Return "d"
            End If
        End Get
        Set(ByVal Value As String)
            Dim item As DateTimeFormatItem
            Dim newItem As DateTimeFormatItem

            newItem = New DateTimeFormatItem(Value)

            Dim found As Boolean = False
            For Each item In itsFormats
                If item.Equals(newItem) Then
                    found = True
                    ' Reuses the bound instance so that the selection refers to the object in the
                    ' list.
                    newItem = item
                    Exit For
                End If
            Next

            With itsFormats
                If Not found Then
                    ' For example, "yyyy-MM-dd" is not among the 15 entries, so it goes in at
                    ' index 14 and Custom moves to 15.
                    .Insert(.Count - 1, newItem)
                End If
            End With

            SelectedItem = newItem
        End Set
    End Property

    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)
        Dim item As DateTimeFormatItem
        item = SelectedItem

        If item.Equals(CUSTOM_FORMAT) Then

            Dim dlg As DateTimeFormatDialog
            dlg = New DateTimeFormatDialog()
            dlg.PreviewDateTime = DateTimeFormatItem.ExampleDateTime

            If dlg.ShowDialog() = DialogResult.OK Then
                ' Setting the mask changes the selection, which re-enters this handler with a real
                ' item.
                SelectedMask = dlg.FormatMask
            Else
                ' Reverting also re-enters this handler, which updates the revert target and
                ' raises the base event.
                SelectedItem = itsLastSelectedItem
            End If
            dlg.Dispose()

        Else

            itsLastSelectedItem = SelectedItem

            ' The base event is raised only for real masks, so subscribers never see the Custom
            ' entry itself selected.
            MyBase.OnSelectedIndexChanged(e)

        End If
    End Sub
End Class
End Namespace
