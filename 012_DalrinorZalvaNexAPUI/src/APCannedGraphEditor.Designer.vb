Imports Dalrinor.ZalvaNexAP.Graphs.UI

Partial Public Class APCannedGraphEditor
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APCannedGraphEditor))
        Me.itsGraphEditor = New Dalrinor.ZalvaNexAP.Graphs.UI.APGraphEditor
        Me.SuspendLayout()
        '
        'itsGraphEditor
        '
        Me.itsGraphEditor.DateFormat = "G"
        Me.itsGraphEditor.DetailsViewHeight = 176
        Me.itsGraphEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itsGraphEditor.EntityStatisticNameType = Dalrinor.ZalvaNexAP.Common.NameType.LongName
        Me.itsGraphEditor.Location = New System.Drawing.Point(0, 0)
        Me.itsGraphEditor.Model = Nothing
        Me.itsGraphEditor.Name = "itsGraphEditor"
        Me.itsGraphEditor.NotificationNameType = Dalrinor.ZalvaNexAP.Common.NameType.LongName
        Me.itsGraphEditor.PromptOnNonGenericGlobalGraph = True
        Me.itsGraphEditor.ReadOnlyViewHeight = 240
        Me.itsGraphEditor.Size = New System.Drawing.Size(592, 453)
        Me.itsGraphEditor.StatisticGroupAllOption = "(all)"
        Me.itsGraphEditor.TabIndex = 0
        Me.itsGraphEditor.ViewWidth = 160
        '
        'APCannedGraphEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(592, 453)
        Me.Controls.Add(Me.itsGraphEditor)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "APCannedGraphEditor"
        Me.Text = "Global Graphs"
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents itsGraphEditor As APGraphEditor

#End Region

End Class
