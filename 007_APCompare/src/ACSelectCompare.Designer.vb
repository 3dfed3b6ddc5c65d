Option Strict Off
Option Explicit On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class ACSelectCompare
	Inherits System.Windows.Forms.Form
	
	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub
	Friend WithEvents pnlLeft As System.Windows.Forms.Panel
	Friend WithEvents pnlRight As System.Windows.Forms.Panel
	Friend WithEvents ACTreeViewRight As ZalvaNexAP.Applications.Compare.Controls.ACSelectModel
	Friend WithEvents ACTreeViewLeft As ZalvaNexAP.Applications.Compare.Controls.ACSelectModel
	Friend WithEvents cmdOK As System.Windows.Forms.Button
	Friend WithEvents cmdCancel As System.Windows.Forms.Button
	
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	
	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ACSelectCompare))
        Me.pnlLeft = New System.Windows.Forms.Panel
        Me.ACTreeViewLeft = New ZalvaNexAP.Applications.Compare.Controls.ACSelectModel
        Me.pnlRight = New System.Windows.Forms.Panel
        Me.ACTreeViewRight = New ZalvaNexAP.Applications.Compare.Controls.ACSelectModel
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.pnlLeft.SuspendLayout()
        Me.pnlRight.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlLeft
        '
        Me.pnlLeft.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.pnlLeft.Controls.Add(Me.ACTreeViewLeft)
        Me.pnlLeft.Location = New System.Drawing.Point(0, 0)
        Me.pnlLeft.Name = "pnlLeft"
        Me.pnlLeft.Size = New System.Drawing.Size(264, 352)
        Me.pnlLeft.TabIndex = 0
        '
        'ACTreeViewLeft
        '
        Me.ACTreeViewLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ACTreeViewLeft.Location = New System.Drawing.Point(0, 0)
        Me.ACTreeViewLeft.Name = "ACTreeViewLeft"
        Me.ACTreeViewLeft.Size = New System.Drawing.Size(264, 352)
        Me.ACTreeViewLeft.TabIndex = 0
        '
        'pnlRight
        '
        Me.pnlRight.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlRight.Controls.Add(Me.ACTreeViewRight)
        Me.pnlRight.Location = New System.Drawing.Point(264, 0)
        Me.pnlRight.Name = "pnlRight"
        Me.pnlRight.Size = New System.Drawing.Size(264, 352)
        Me.pnlRight.TabIndex = 1
        '
        'ACTreeViewRight
        '
        Me.ACTreeViewRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ACTreeViewRight.Location = New System.Drawing.Point(0, 0)
        Me.ACTreeViewRight.Name = "ACTreeViewRight"
        Me.ACTreeViewRight.Size = New System.Drawing.Size(264, 352)
        Me.ACTreeViewRight.TabIndex = 0
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(368, 352)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(448, 352)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 3
        Me.cmdCancel.Text = "Cancel"
        '
        'ACSelectCompare
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(528, 382)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.pnlRight)
        Me.Controls.Add(Me.pnlLeft)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "ACSelectCompare"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "ACSelectCompare"
        Me.pnlLeft.ResumeLayout(False)
        Me.pnlRight.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
