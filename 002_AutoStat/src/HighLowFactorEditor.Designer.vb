<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HighLowFactorEditor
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DataEditorLow = New AutoStat.DataEditor()
        Me.DataEditorHigh = New AutoStat.DataEditor()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DataEditorLow, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DataEditorHigh, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(281, 194)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'DataEditorLow
        '
        Me.DataEditorLow.CheckBoxDescription = "CheckBox1"
        Me.DataEditorLow.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataEditorLow.Label2 = "Label2"
        Me.DataEditorLow.Location = New System.Drawing.Point(3, 3)
        Me.DataEditorLow.Name = "DataEditorLow"
        Me.DataEditorLow.Size = New System.Drawing.Size(275, 91)
        Me.DataEditorLow.TabIndex = 1
        Me.DataEditorLow.Type = AutoStat.DataEditor.EditType.Low
        '
        'DataEditorHigh
        '
        Me.DataEditorHigh.CheckBoxDescription = "CheckBox1"
        Me.DataEditorHigh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataEditorHigh.Label2 = "Label2"
        Me.DataEditorHigh.Location = New System.Drawing.Point(3, 100)
        Me.DataEditorHigh.Name = "DataEditorHigh"
        Me.DataEditorHigh.Size = New System.Drawing.Size(275, 91)
        Me.DataEditorHigh.TabIndex = 2
        Me.DataEditorHigh.Type = AutoStat.DataEditor.EditType.High
        '
        'HighLowFactorEditor
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "HighLowFactorEditor"
        Me.Size = New System.Drawing.Size(281, 194)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents DataEditorLow As AutoStat.DataEditor
    Friend WithEvents DataEditorHigh As AutoStat.DataEditor

End Class
