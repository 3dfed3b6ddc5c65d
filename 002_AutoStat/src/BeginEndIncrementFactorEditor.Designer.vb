<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BeginEndIncrementFactorEditor
  Inherits System.Windows.Forms.UserControl

  'UserControl overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.  
  'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.DataEditorBeg = New AutoStat.DataEditor()
    Me.DataEditorEnd = New AutoStat.DataEditor()
    Me.DataEditorInc = New AutoStat.DataEditor()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.ColumnCount = 1
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.DataEditorBeg, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.DataEditorEnd, 0, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.DataEditorInc, 0, 2)
    Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 3
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(281, 257)
    Me.TableLayoutPanel1.TabIndex = 7
    '
    'DataEditorBeg
    '
    Me.DataEditorBeg.CheckBoxDescription = "CheckBox1"
    Me.DataEditorBeg.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DataEditorBeg.Label2 = "Label2"
    Me.DataEditorBeg.Location = New System.Drawing.Point(3, 3)
    Me.DataEditorBeg.Name = "DataEditorBeg"
    Me.DataEditorBeg.Size = New System.Drawing.Size(275, 79)
    Me.DataEditorBeg.TabIndex = 1
    Me.DataEditorBeg.Type = AutoStat.DataEditor.EditType.Begin
    '
    'DataEditorEnd
    '
    Me.DataEditorEnd.CheckBoxDescription = "CheckBox1"
    Me.DataEditorEnd.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DataEditorEnd.Label2 = "Label2"
    Me.DataEditorEnd.Location = New System.Drawing.Point(3, 88)
    Me.DataEditorEnd.Name = "DataEditorEnd"
    Me.DataEditorEnd.Size = New System.Drawing.Size(275, 79)
    Me.DataEditorEnd.TabIndex = 2
    Me.DataEditorEnd.Type = AutoStat.DataEditor.EditType.End
    '
    'DataEditorInc
    '
    Me.DataEditorInc.CheckBoxDescription = "CheckBox1"
    Me.DataEditorInc.Dock = System.Windows.Forms.DockStyle.Fill
    Me.DataEditorInc.Label2 = "Label2"
    Me.DataEditorInc.Location = New System.Drawing.Point(3, 173)
    Me.DataEditorInc.Name = "DataEditorInc"
    Me.DataEditorInc.Size = New System.Drawing.Size(275, 81)
    Me.DataEditorInc.TabIndex = 3
    Me.DataEditorInc.Type = AutoStat.DataEditor.EditType.Increment
    '
    'BeginEndIncrementFactorEditor
    '
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Name = "BeginEndIncrementFactorEditor"
    Me.Size = New System.Drawing.Size(281, 257)
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents DataEditorBeg As AutoStat.DataEditor
  Friend WithEvents DataEditorEnd As AutoStat.DataEditor
  Friend WithEvents DataEditorInc As AutoStat.DataEditor

End Class
