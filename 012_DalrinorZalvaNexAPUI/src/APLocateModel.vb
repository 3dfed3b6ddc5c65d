' Collects a model file path for one of two model kinds fixed at construction. Browsing filters
' the open dialog by kind and rejects non-ASCII paths through issueMessage. Every text edit
' re-validates the path to enable OK, and callers read ModelPath and IsAPModel afterward.
Imports Dalrinor.ZalvaNexAP.UI.ZalvaNexAP

Public Class APLocateModel

#Region "Fields"
    Private MyIsAPModelFlag As Boolean = True
#End Region

    Public Sub New(ByVal theIsAPModelFlag As Boolean)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        cmdOK.Enabled = False
        MyIsAPModelFlag = theIsAPModelFlag
    End Sub

    Public ReadOnly Property IsAPModel() As Boolean
        Get
            Return MyIsAPModelFlag
        End Get
    End Property

    Public ReadOnly Property ModelPath() As String
        Get
            ' Surrounding spaces are trimmed here, but txtModel_TextChanged validates the
            ' untrimmed text.
            Return Trim(txtModel.Text)
        End Get
    End Property

    Private Sub cmdBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBrowse.Click
        If IsAPModel Then
            OpenFileDialog1.Filter = "Model files (*.xmd; *.xmdx; options.def)|*.xmd; *.xmdx; options.def"
        Else
            OpenFileDialog1.Filter = "Model files (*.mod; model.amo)|*.mod; model.amo"
        End If
        OpenFileDialog1.FilterIndex = 1
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            If Global.ZalvaNexAP.Applications.SimAppsSharedDefs.Common.EncodingFormats.IsASCII(OpenFileDialog1.FileName) Then
                ' Setting the text raises TextChanged, which decides whether OK becomes enabled.
                txtModel.Text = OpenFileDialog1.FileName
                cmdOK.Focus()
            Else
                issueMessage("The model path name is non-ASCII." & vbCrLf & "ZalvaNex AP does not support non-ASCII characters in path and file names.", MsgBoxStyle.Critical, "Unable to Open Model", 1009)
            End If
        End If
    End Sub

    Private Sub txtModel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtModel.TextChanged
        ' AP paths have forward slashes turned into backslashes before ValidAPModelFile, while the
        ' other kind goes to ValidAutoModPath as typed.
        cmdOK.Enabled = If(IsAPModel, ValidAPModelFile(convertForwardToBackSlashes((txtModel.Text))), Common.AMPath.ValidAutoModPath(txtModel.Text))
    End Sub

End Class
