' Dialog that asks which application(s) to use and which default output encoding to apply, and
' hands the answers back through read-only properties that the caller reads after the dialog
' closes. The constructor fills in the notice text and sets the initial state of the encoding
' controls. The radio-button handlers then keep OK tied to an encoding choice and grey out the
' encoding controls when only AutoMod is selected.
Imports System.ComponentModel

Imports System.IO.Path


Imports Dalrinor.ZalvaNexAP.Utilities
Imports Dalrinor.ZalvaNexAP.Common

Public Class APSelectEncodingFormat

#Region "Constructors"
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        Dim ui As New APBuildInfo()
        lblNotice.Text = "ZalvaNex AP Version " & APBuildInfo.FullVersion & vbCrLf & _
          "This version supports the use of Unicode characters.  " & _
          "Two encoding formats are supported for output files:  They are" & _
          " ""UTF-8"" and ""UTF-16 Little Endian""." & vbCrLf & vbCrLf & _
          "You must select a default output encoding format that will be used for all models.  " & _
          "You can change this default at any time from the ""Tools"", ""Options"" menu.  " & _
          "The output encoding format can also be changed for each model using the " & _
          """Run Options"" tab of the model's window."

        ' Runs after InitializeComponent, when the radio buttons exist, so the designer's initial
        ' selection is reflected before any CheckedChanged fires.
        SetAPControlsEnabled()
    End Sub
#End Region

#Region " Public Properties "
    ''' <summary>
    ''' "Both" counts as selecting ZalvaNex AP as well as AutoMod.
    ''' </summary>
    Public ReadOnly Property ZalvaNexAP() As Boolean
        Get
            ' For example, with rdoBoth checked both this property and AutoMod return True.
            If rdoBoth.Checked OrElse rdoZalvaNexAP.Checked Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property AutoMod() As Boolean
        Get
            If rdoBoth.Checked OrElse rdoAutoMod.Checked Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property EncodingFormat() As String
        Get
            ' Any state other than UTF-16 being checked, including neither button checked, yields
            ' "UTF-8".
            If rdoUTF16.Checked Then
                Return "UTF-16 Little Endian"
            Else
                Return "UTF-8"
            End If
        End Get
    End Property
#End Region

#Region " Private methods "

    Private Sub rdoUTF_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoUTF8.CheckedChanged, rdoUTF16.CheckedChanged
        ' OK becomes enabled once either encoding button is checked; changing the application
        ' choice does not alter cmdOK.
        If rdoUTF8.Checked OrElse rdoUTF16.Checked Then
            cmdOK.Enabled = True
        Else
            cmdOK.Enabled = False
        End If
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Setting DialogResult on a form shown with ShowDialog closes it and returns OK to the
        ' caller.
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdHelp.Click
        Dim frmHelp As New APEncodingFormatHelp
        frmHelp.ShowDialog()
    End Sub

    Private Sub rdoApplication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoBoth.CheckedChanged, rdoZalvaNexAP.CheckedChanged, rdoAutoMod.CheckedChanged
        SetAPControlsEnabled()
    End Sub

    ''' <summary>
    ''' The encoding choice applies only to ZalvaNex AP, so it is disabled when only AutoMod is
    ''' selected.
    ''' </summary>
    Private Sub SetAPControlsEnabled()
        ' Disabling keeps each button's Checked state, so EncodingFormat still reports the earlier
        ' choice when only AutoMod is selected.
        lblNotice.Enabled = Not (rdoAutoMod.Checked)
        rdoUTF8.Enabled = Not (rdoAutoMod.Checked)
        rdoUTF16.Enabled = Not (rdoAutoMod.Checked)
    End Sub
#End Region

End Class
