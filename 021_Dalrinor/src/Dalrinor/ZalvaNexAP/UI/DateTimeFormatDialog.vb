Option Strict On

Namespace Dalrinor.ZalvaNexAP.UI

  ''' <summary>
  ''' Dialog for editing date/time format masks.
  ''' </summary>
  ''' <remarks>
  ''' The preview value is based on the current date/time.
  ''' </remarks>
  <System.ComponentModel.ToolboxItem(True), _
   System.ComponentModel.DesignTimeVisible(True), _
   System.ComponentModel.Description("Dialog for editing date/time format masks.")> _
  Public Class DateTimeFormatDialog

    Public Sub New()
      MyBase.New()

      InitializeComponent()
    End Sub

    Private itsFormatMask As String = String.Empty

    ''' <summary>
    ''' Format mask
    ''' </summary>
    ''' <value>Format mask to edit</value>
    ''' <returns>Format mask being edited</returns>
    Public Property FormatMask() As String
      Get
        Return itsFormatMask
      End Get
      Set(ByVal Value As String)
        itsFormatMask = Value
        UpdatePreview()
      End Set
    End Property

    ''' <summary>
    ''' Captured once when the dialog is created, so the preview does not advance while the dialog
    ''' stays open.
    ''' </summary>
    Private itsDateTime As DateTime = DateTime.Now

    ''' <summary>
    ''' Preview date
    ''' </summary>
    ''' <value>Date/time value used to preview formatting results</value>
    ''' <returns>Date/time value used to preview formatting results</returns>
    Public Property PreviewDateTime() As DateTime
      Get
        Return itsDateTime
      End Get
      Set(ByVal Value As DateTime)
        itsDateTime = Value
        UpdatePreview()
      End Set
    End Property

#Region " Event Handling "

    Private Sub FormatMaskChanged(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) _
     Handles txtFormatMask.TextChanged
      Dim aTextBox As TextBox = CType(sender, TextBox)
      FormatMask = aTextBox.Text
    End Sub

#End Region

    ''' <summary>
    ''' Runs after every change to the mask or the preview date. A mask that throws while formatting
    ''' is cleared, so FormatMask then returns an empty string and OK stays disabled until a valid
    ''' mask is entered. The text box keeps what was typed.
    ''' </summary>
    Private Sub UpdatePreview()
      ' get preview text
      Dim aText As String = String.Empty
      Try
        ' An empty mask shows an empty preview and also disables OK.
        If (itsFormatMask.Length > 0) Then
          aText = itsDateTime.ToString(itsFormatMask)
        End If
      Catch anException As Exception
        ' bad format mask
        itsFormatMask = String.Empty
      End Try

      txtPreview.Text = aText
      btnOK.Enabled = (itsFormatMask.Length > 0)
    End Sub

  End Class

End Namespace
