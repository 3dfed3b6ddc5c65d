Option Strict On
Option Explicit On 

Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.Graphs.UI

''' <summary>
''' Drop-down list of the formatter's masks with CUSTOM_FORMAT kept as the last entry. Picking that
''' entry opens a dialog to enter a mask.
''' </summary>
<Description("Combobox that displays value label masks."), _
DesignTimeVisible(True), ToolboxItem(True)> _
Public Class ValueLabelFormatComboBox
    Inherits System.Windows.Forms.ComboBox

    ' Temporary buffer for changing selection
    Private itsLastSelectedItem As Object
    Private components As System.ComponentModel.IContainer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Any initialization after the InitializeComponent() call
        MyBase.DropDownStyle = ComboBoxStyle.DropDownList

        Me.BeginUpdate()
        With MyBase.Items
            For Each mask As String In APGraph.ValueLabelFormatter.GetMasks
                .Add(mask)
            Next mask
            .Add(CUSTOM_FORMAT)
        End With
        Me.EndUpdate()

        ' This raises OnSelectedIndexChanged, which seeds itsLastSelectedItem. If GetMasks returns
        ' no masks, index 0 is the custom entry.
        SelectedIndex = 0
    End Sub

    'Overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso Not components Is Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
    End Sub

    ' Overriden.  Always returns DropDownList; this cannot be changed.  
    Public Overloads ReadOnly Property DropDownStyle() As ComboBoxStyle
        Get
            Return MyBase.DropDownStyle
        End Get
    End Property

    ' Overriden.  Always returns Nothing; this cannot be changed.  
    Public Overloads ReadOnly Property DataSource() As Object
        Get
            Return Nothing
        End Get
    End Property

    ' Readonly version of ArrayList
    Public Overloads ReadOnly Property Items() As System.Collections.IList
        Get
            ' Callers cannot add or remove entries through this list. New masks only arrive
            ' through SelectedMask.
            Return System.Collections.ArrayList.ReadOnly(MyBase.Items)
        End Get
    End Property

    'This is the ValueLabelMask displayed by this guy.
    Public Property SelectedMask() As String
        Get
            Return CStr(Me.SelectedItem)
        End Get
        Set(ByVal Value As String)
            With MyBase.Items
                If (Not .Contains(Value)) Then
                    ' New masks go just before the custom entry. With A, B and Custom, X is
                    ' inserted at index 2, giving A, B, X, Custom. Existing masks are not
                    ' duplicated.
                    .Insert(.Count - 1, Value)
                End If
            End With
            MyBase.SelectedItem = Value
        End Set
    End Property

    ' Overriden.  Brings up a ValueLabelFormatDialog as needed.
    Protected Overrides Sub OnSelectedIndexChanged(ByVal e As System.EventArgs)

        Dim mask As String = Me.SelectedMask
        If (CUSTOM_FORMAT.Equals(mask)) Then
            Dim dlg As New ValueLabelFormatDialog()

            ' Either branch re-enters this handler with a real mask, which then raises the base
            ' event. Listeners never see the custom entry itself.
            Try
                If (dlg.ShowDialog = DialogResult.OK) Then
                    Me.SelectedMask = dlg.FormatMask
                Else
                    MyBase.SelectedItem = itsLastSelectedItem
                End If
            Finally
                dlg.Dispose()
            End Try
        Else
            ' Only real masks are remembered, so a cancelled custom dialog restores the last real
            ' mask.
            itsLastSelectedItem = MyBase.SelectedItem
            MyBase.OnSelectedIndexChanged(e)
        End If
    End Sub

    ' Single string indicating that a custom format is to be used
    Public Shared ReadOnly CUSTOM_FORMAT As String = "Custom..."
End Class
End Namespace
