' Copies each file in a model's ARCPath folder into its BackupPath. While it runs, the form is
' shown with a progress bar and the name of the file being copied, and the form closes when the
' work ends.
Option Explicit On 

Imports System.ComponentModel
Imports System.Windows.Forms

Namespace Dalrinor.ZalvaNexAP.Common
Public Class AutoModBackup

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub BackupModel(ByVal theModel As AMModel)
        Try
            Me.Show() 'Display sliders + labels
            ' Only top-level files are listed, so subdirectories of ARCPath are not backed up.
            Dim ALL_MODEL_FILES() As String = System.IO.Directory.GetFiles(theModel.ARCPath)
            If ALL_MODEL_FILES.Length > 0 Then
                ProgBar.Value = 0
                ProgBar.Maximum = ALL_MODEL_FILES.Length
                ' The backup folder is created only when there is at least one file to copy.
                If Not System.IO.Directory.Exists(theModel.BackupPath) Then
                    System.IO.Directory.CreateDirectory(theModel.BackupPath)
                End If
                For Each ModelFile As String In ALL_MODEL_FILES
                    Try
                        lblFile.Text = "Copying..." & vbNewLine & ModelFile
                        ProgBar.Value += 1
                        ' DoEvents lets the form repaint the label and bar before each copy blocks
                        ' the UI thread.
                        System.Windows.Forms.Application.DoEvents()
                        ' Existing backups with the same name are overwritten. A file that fails
                        ' to copy is passed over by the empty Catch, and the loop goes on.
                        System.IO.File.Copy(ModelFile, System.IO.Path.Combine(theModel.BackupPath, System.IO.Path.GetFileName(ModelFile)), True)
                    Catch ex As Exception

                    End Try
                Next
            End If
        Finally
            ' Runs even if listing ARCPath throws; that exception still reaches the caller, since
            ' there is no outer Catch.
            Me.Close()
        End Try
    End Sub

End Class
End Namespace
