<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class APRuntimeGraphTabPage
	Inherits System.Windows.Forms.TabPage

	'TabPage overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	Private WithEvents itsRunsPanel As Panel
	Private WithEvents itsRunsComboBox As ComboBox
	Private WithEvents itsChartPanel As Panel
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
     Me.components = New System.ComponentModel.Container
     Me.itsRunsPanel = New System.Windows.Forms.Panel
     Me.itsRunsComboBox = New System.Windows.Forms.ComboBox
     Me.itsChartPanel = New System.Windows.Forms.Panel
     Me.itsRunsPanel.SuspendLayout()
     Me.SuspendLayout()
     '
     'itsRunsPanel
     '
     Me.itsRunsPanel.Controls.Add(Me.itsRunsComboBox)
     Me.itsRunsPanel.Dock = System.Windows.Forms.DockStyle.Top
     Me.itsRunsPanel.Location = New System.Drawing.Point(0, 0)
     Me.itsRunsPanel.Name = "itsRunsPanel"
     Me.itsRunsPanel.Size = New System.Drawing.Size(568, 40)
     Me.itsRunsPanel.TabIndex = 0
     Me.itsRunsPanel.Visible = False
     '
     'itsRunsComboBox
     '
     Me.itsRunsComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
     Me.itsRunsComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
     Me.itsRunsComboBox.Location = New System.Drawing.Point(320, 8)
     Me.itsRunsComboBox.Name = "itsRunsComboBox"
     Me.itsRunsComboBox.Size = New System.Drawing.Size(240, 21)
     Me.itsRunsComboBox.TabIndex = 0
     '
     'itsChartPanel
     '
     Me.itsChartPanel.Dock = System.Windows.Forms.DockStyle.Fill
     Me.itsChartPanel.Location = New System.Drawing.Point(0, 40)
     Me.itsChartPanel.Name = "itsChartPanel"
     Me.itsChartPanel.Size = New System.Drawing.Size(568, 293)
     Me.itsChartPanel.TabIndex = 1
     '
     'APRuntimeGraphTab
     '
     Me.Controls.Add(Me.itsChartPanel)
     Me.Controls.Add(Me.itsRunsPanel)
     Me.Name = "APRuntimeGraphTab"
     Me.AutoScrollMinSize = New System.Drawing.Size(376, 296)
     Me.Text = "Runtime Graph"
     Me.itsRunsPanel.ResumeLayout(False)
     Me.ResumeLayout(False)

   End Sub
 End Class
