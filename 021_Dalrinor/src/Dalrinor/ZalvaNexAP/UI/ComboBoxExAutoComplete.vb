Namespace Dalrinor.ZalvaNexAP.UI
<System.ComponentModel.ToolboxItem(True), _
  System.ComponentModel.DesignTimeVisible(True), _
  System.ComponentModel.Description("Adds autocomplete functionality to combo boxes")> _
  Public Class ComboBoxExAutoComplete
    Inherits System.ComponentModel.Component

    Private itsComboBox As ComboBox = Nothing

    Private components As System.ComponentModel.IContainer


    ''' <summary>
    ''' Constructor for designtime support.
    ''' </summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyClass.New()
        ' Adding itself to the container lets the designer dispose this component along with the
        ' form.
        Container.Add(Me)
    End Sub

    ''' <summary>
    ''' Default constructor.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The combo box this extender works with.
    ''' </summary>
    ''' <param name="cbx">The combo box to add the extended functionality to.</param>
    Public Sub New(ByVal cbx As ComboBox)
        MyClass.New()
        Me.ComboBox = cbx
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

    ''' <summary>
    ''' Purpose: Keeps track of the combo box being extended.
    ''' </summary>
    ''' <value>Gets/Sets the combo box being extended.</value>
    ''' <remarks>If no combo box is set, the extender has no function.</remarks>
    <System.ComponentModel.Description("The combo box this extender works with. If the no combo box is set, the extender has no function.")> _
    Public Property ComboBox() As ComboBox
        Get
            Return itsComboBox
        End Get
        Set(ByVal value As ComboBox)
            ' Old handlers must come off first, or the previous combo box would keep
            ' autocompleting after being replaced.
            If Not IsNothing(itsComboBox) Then
                ' If there's an existing combo box, remove the old EventHandlers (only done for safety)
                ComboBoxExAutoComplete.RemoveAutoComplete(itsComboBox)
            End If
            itsComboBox = value
            If Not IsNothing(itsComboBox) Then
                ' If there's a new combo box, add the new EventHandlers.
                ComboBoxExAutoComplete.AddAutoComplete(itsComboBox)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Purpose: Attaches the events on the combo box.
    ''' </summary>
    ''' <param name="cbx">The combo box to add the autocomplete functionality to.</param>
    Public Shared Sub AddAutoComplete(ByVal cbx As ComboBox)
        ' Attach the EventHandlers
        AddHandler cbx.KeyPress, AddressOf ComboBoxKeyPress
        ' The handlers are Shared and read everything from the sender, so one pair serves every
        ' combo box, and attaching twice runs them twice per key.
        AddHandler cbx.TextChanged, AddressOf ComboBoxTextChanged
    End Sub

    ''' <summary>
    ''' Purpose: Removes the autocomplete functionality from the combo box by removing the event handlers with the same methods as the AddAutoComplete
    '''          attaches.
    ''' </summary>
    ''' <param name="cbx">The combo box to remove the autocomplete functionality from.</param>
    Public Shared Sub RemoveAutoComplete(ByVal cbx As ComboBox)
        ' RemoveHandler matches the delegate by the same Shared method, so no instance reference
        ' is needed.
        RemoveHandler cbx.KeyPress, AddressOf ComboBoxKeyPress
        RemoveHandler cbx.TextChanged, AddressOf ComboBoxTextChanged
    End Sub

    ''' <summary>
    ''' Purpose: Searches for a string that starts with what has been typed in the combo box, and selects the item right away (works exactly like autocomplete in IE for example).
    ''' </summary>
    ''' <param name="sender">The combo box.</param>
    ''' <param name="e">A KeyPressEventArgs that contains the event data.</param>
    Private Shared Sub ComboBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Cast the sender as the ComboBox so that we have easy access to the changed event's target.
        Dim cbx As ComboBox = CType(sender, ComboBox)

        ' Check that the character entered is not a control character.
        If Not Char.IsControl(e.KeyChar) Then
            Dim foundIndex As Integer = 0

            With (cbx)
                ' .SelectionStart returns the beginning of the selected text (well, conveniently, the current caret position).
                ' The KeyChar is added, because otherwise if you type "foobar" quickly, it'll search for "foob" and not "foobar",
                ' and so the item won't be selected.
                Dim searchText As String = (.Text.Substring(0, .SelectionStart) & CStr(e.KeyChar))

                ' First look for an exact match (this keeps drop-down lists from scrolling to inexact matches)
                foundIndex = .FindStringExact(searchText)
                ' FindString matches the start of an item without regard to case.
                If foundIndex = -1 Then foundIndex = .FindString(searchText)

                If foundIndex <> -1 Then
                    ' Select the item in the drop-down list
                    .SelectedIndex = foundIndex
                Else
                    ' Deselect any selected items
                    .SelectedItem = Nothing
                    ' Copy text into the research box
                    .Text = searchText
                End If

                ' Position the caret at the end of the search
                .SelectionStart = searchText.Length
                ' Select the text from th caret's current position to the length of the search text
                .SelectionLength = (.Text.Length - .SelectionStart)

                ' Mark the Event Handler as Handled.
                e.Handled = True
            End With
        End If
    End Sub

    ''' <summary>
    ''' Purpose: Prevents the text from being completely removed, and disabling the autocomplete functionality.
    ''' </summary>
    ''' <param name="sender">The combo box.</param>
    ''' <param name="e">An EventArgs that contains the event data.</param>
    ''' <remarks>
    ''' If the text is not any of the combo box's texts, the cbx.Items(index).ToString = cbx.Text will not be true. It happened for me when several
    ''' search words started with the same characters, And Then I cleared one of the words. It had the index of the wrong word. this event compares
    ''' the text And removes the selected index if the wrong index had been selected.
    ''' </remarks>
    Private Shared Sub ComboBoxTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Cast the sender as the ComboBox so that we have easy access to the changed event's target.
        Dim cbx As ComboBox = CType(sender, ComboBox)

        ' Don't check the pre-selected text (it was ok the first time)
        If (Not cbx.SelectedIndex = -1) AndAlso (Not cbx.SelectedItem.ToString = cbx.Text) Then
            With (cbx)
                ' Save the text
                Dim searchText As String = .Text
                ' Save the caret position
                Dim selStart As Integer = .SelectionStart
                ' Save the selection length
                Dim selLength As Integer = .SelectionLength
                ' Begin change.
                .BeginUpdate()
                ' Set the selected index to null
                .SelectedItem = Nothing
                ' Reset the search text
                .Text = searchText
                ' Reset the selection start value
                .SelectionStart = selStart
                ' Reset the selection length value
                .SelectionLength = selLength
                ' End change.
                .EndUpdate()
            End With
        End If
    End Sub
End Class
End Namespace
