' Hosts a graph editor whose window state and view options live in shared settings. Construction
' passes the editor to GraphEditorViewOptions.Export and applies MDIChildWindowstate. Loading
' assigns GraphOptions. Closing as mainForm's active MDI child saves them back through Import.
Option Strict On
Option Explicit On

Imports Dalrinor.ZalvaNexAP.UI.ZalvaNexAP.GraphEditorViewOptions
Imports Dalrinor.ZalvaNexAP.UI.ZalvaNexAP

Public Class APCannedGraphEditor
    Inherits System.Windows.Forms.Form

    Public Sub New()
	    MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        ZalvaNexAP.GraphEditorViewOptions.Export(itsGraphEditor, True)
        Me.WindowState = MDIChildWindowstate
    End Sub

    Protected Overloads Overrides Sub OnLoad(ByVal e As EventArgs)
        MyBase.OnLoad(e)
        itsGraphEditor.Options = GraphOptions
    End Sub

    Protected Overloads Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
        If Not IsNothing(Me.ParentForm) AndAlso Me.ParentForm Is mainForm AndAlso Me.ParentForm.ActiveMdiChild Is Me Then
            ' Skipping Minimized keeps a minimized window from being reopened minimized.
            If Me.WindowState <> FormWindowState.Minimized Then MDIChildWindowstate = Me.WindowState
            ZalvaNexAP.GraphEditorViewOptions.Import(itsGraphEditor, Me.WindowState = FormWindowState.Normal)
        End If
    End Sub


End Class
