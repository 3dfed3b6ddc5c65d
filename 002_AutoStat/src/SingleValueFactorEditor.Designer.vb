<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SingleValueFactorEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataEditorValue = New AutoStat.DataEditor()
        Me.SuspendLayout()
        '
        'DataEditorValue
        '
        Me.DataEditorValue.CheckBoxDescription = "CheckBox1"
        Me.DataEditorValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataEditorValue.Label2 = "Label2"
        Me.DataEditorValue.Location = New System.Drawing.Point(0, 0)
        Me.DataEditorValue.Name = "DataEditorValue"
        Me.DataEditorValue.Size = New System.Drawing.Size(281, 84)
        Me.DataEditorValue.TabIndex = 1
        Me.DataEditorValue.Type = AutoStat.DataEditor.EditType.Value
        '
        'SingleValueFactorEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.DataEditorValue)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SingleValueFactorEditor"
        Me.Size = New System.Drawing.Size(281, 84)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataEditorValue As DataEditor

End Class
