<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class APDetailsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lstDetails As System.Windows.Forms.ListView
    Friend WithEvents Entity As System.Windows.Forms.ColumnHeader
    Friend WithEvents EventStart As System.Windows.Forms.ColumnHeader
    Friend WithEvents EventEnd As System.Windows.Forms.ColumnHeader
    Friend WithEvents TimeHrs As System.Windows.Forms.ColumnHeader
    Friend WithEvents EventState As System.Windows.Forms.ColumnHeader
    Friend WithEvents EventMessage As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdFind As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents txtFind As System.Windows.Forms.TextBox
    Friend WithEvents txtUserMsg As System.Windows.Forms.RichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APDetailsForm))
        Me.lstDetails = New System.Windows.Forms.ListView
        Me.Entity = New System.Windows.Forms.ColumnHeader
        Me.EventStart = New System.Windows.Forms.ColumnHeader
        Me.EventEnd = New System.Windows.Forms.ColumnHeader
        Me.TimeHrs = New System.Windows.Forms.ColumnHeader
        Me.EventState = New System.Windows.Forms.ColumnHeader
        Me.EventMessage = New System.Windows.Forms.ColumnHeader
        Me.cmdFind = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.txtFind = New System.Windows.Forms.TextBox
        Me.cmdClose = New System.Windows.Forms.Button
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar
        Me.txtUserMsg = New System.Windows.Forms.RichTextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lstDetails
        '
        Me.lstDetails.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstDetails.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.Entity, Me.EventStart, Me.EventEnd, Me.TimeHrs, Me.EventState, Me.EventMessage})
        Me.lstDetails.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDetails.FullRowSelect = True
        Me.lstDetails.GridLines = True
        Me.lstDetails.HideSelection = False
        Me.lstDetails.Location = New System.Drawing.Point(8, 8)
        Me.lstDetails.Name = "lstDetails"
        Me.lstDetails.Size = New System.Drawing.Size(848, 272)
        Me.lstDetails.TabIndex = 55
        Me.lstDetails.TabStop = False
        Me.lstDetails.UseCompatibleStateImageBehavior = False
        Me.lstDetails.View = System.Windows.Forms.View.Details
        '
        'Entity
        '
        Me.Entity.Text = "Entity"
        Me.Entity.Width = 120
        '
        'EventStart
        '
        Me.EventStart.Text = "Event Start"
        Me.EventStart.Width = 120
        '
        'EventEnd
        '
        Me.EventEnd.Text = "Event End"
        Me.EventEnd.Width = 120
        '
        'TimeHrs
        '
        Me.TimeHrs.Text = "Time (hrs)"
        '
        'EventState
        '
        Me.EventState.Text = "State"
        Me.EventState.Width = 110
        '
        'EventMessage
        '
        Me.EventMessage.Text = "User Message"
        Me.EventMessage.Width = 5000
        '
        'cmdFind
        '
        Me.cmdFind.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdFind.Enabled = False
        Me.cmdFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFind.Location = New System.Drawing.Point(8, 352)
        Me.cmdFind.Name = "cmdFind"
        Me.cmdFind.Size = New System.Drawing.Size(55, 20)
        Me.cmdFind.TabIndex = 2
        Me.cmdFind.Text = "Find"
        '
        'cmdSave
        '
        Me.cmdSave.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.Location = New System.Drawing.Point(736, 352)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(55, 20)
        Me.cmdSave.TabIndex = 3
        Me.cmdSave.Text = "Save"
        '
        'txtFind
        '
        Me.txtFind.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFind.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFind.Location = New System.Drawing.Point(64, 352)
        Me.txtFind.Name = "txtFind"
        Me.txtFind.Size = New System.Drawing.Size(664, 21)
        Me.txtFind.TabIndex = 1
        '
        'cmdClose
        '
        Me.cmdClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(800, 352)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(55, 20)
        Me.cmdClose.TabIndex = 0
        Me.cmdClose.Text = "Close"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ProgressBar1.Location = New System.Drawing.Point(64, 352)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(664, 20)
        Me.ProgressBar1.TabIndex = 50
        Me.ProgressBar1.Visible = False
        '
        'txtUserMsg
        '
        Me.txtUserMsg.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtUserMsg.Location = New System.Drawing.Point(8, 299)
        Me.txtUserMsg.Name = "txtUserMsg"
        Me.txtUserMsg.ReadOnly = True
        Me.txtUserMsg.Size = New System.Drawing.Size(848, 47)
        Me.txtUserMsg.TabIndex = 56
        Me.txtUserMsg.Text = ""
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 283)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(74, 13)
        Me.Label1.TabIndex = 57
        Me.Label1.Text = "User Message"
        '
        'APDetailsForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(864, 381)
        Me.Controls.Add(Me.txtUserMsg)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.txtFind)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdFind)
        Me.Controls.Add(Me.lstDetails)
        Me.Controls.Add(Me.Label1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "APDetailsForm"
        Me.Text = "Details"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
