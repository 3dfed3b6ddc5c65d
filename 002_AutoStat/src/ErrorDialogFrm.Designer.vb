<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ErrorDialogFrm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ErrorDialogFrm))
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.MainToolStrip = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonError = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonWarning = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButtonInfo = New System.Windows.Forms.ToolStripButton()
        Me.ListViewImages = New System.Windows.Forms.ImageList(Me.components)
        Me.MessagesList = New System.Windows.Forms.ListView()
        Me.ColumnHeaderIndex = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeaderMessage = New System.Windows.Forms.ColumnHeader()
        Me.Panel1.SuspendLayout()
        Me.MainToolStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.Location = New System.Drawing.Point(355, 2)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 0
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.CloseBtn)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 229)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(433, 27)
        Me.Panel1.TabIndex = 2
        '
        'MainToolStrip
        '
        Me.MainToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonError, Me.ToolStripSeparator1, Me.ToolStripButtonWarning, Me.ToolStripSeparator2, Me.ToolStripButtonInfo})
        Me.MainToolStrip.Location = New System.Drawing.Point(0, 0)
        Me.MainToolStrip.Name = "MainToolStrip"
        Me.MainToolStrip.Size = New System.Drawing.Size(433, 25)
        Me.MainToolStrip.TabIndex = 3
        Me.MainToolStrip.Text = "ToolStrip1"
        '
        'ToolStripButtonError
        '
        Me.ToolStripButtonError.Checked = True
        Me.ToolStripButtonError.CheckOnClick = True
        Me.ToolStripButtonError.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripButtonError.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonError.Name = "ToolStripButtonError"
        Me.ToolStripButtonError.Size = New System.Drawing.Size(41, 22)
        Me.ToolStripButtonError.Text = "Errors"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonWarning
        '
        Me.ToolStripButtonWarning.Checked = True
        Me.ToolStripButtonWarning.CheckOnClick = True
        Me.ToolStripButtonWarning.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripButtonWarning.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonWarning.Name = "ToolStripButtonWarning"
        Me.ToolStripButtonWarning.Size = New System.Drawing.Size(61, 22)
        Me.ToolStripButtonWarning.Text = "Warnings"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButtonInfo
        '
        Me.ToolStripButtonInfo.Checked = True
        Me.ToolStripButtonInfo.CheckOnClick = True
        Me.ToolStripButtonInfo.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolStripButtonInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButtonInfo.Name = "ToolStripButtonInfo"
        Me.ToolStripButtonInfo.Size = New System.Drawing.Size(62, 22)
        Me.ToolStripButtonInfo.Text = "Messages"
        '
        'ListViewImages
        '
        Me.ListViewImages.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ListViewImages.ImageSize = New System.Drawing.Size(12, 12)
        Me.ListViewImages.TransparentColor = System.Drawing.Color.Transparent
        '
        'MessagesList
        '
        Me.MessagesList.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MessagesList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderIndex, Me.ColumnHeaderMessage})
        Me.MessagesList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MessagesList.FullRowSelect = True
        Me.MessagesList.GridLines = True
        Me.MessagesList.Location = New System.Drawing.Point(0, 25)
        Me.MessagesList.Name = "MessagesList"
        Me.MessagesList.Size = New System.Drawing.Size(433, 204)
        Me.MessagesList.SmallImageList = Me.ListViewImages
        Me.MessagesList.TabIndex = 4
        Me.MessagesList.UseCompatibleStateImageBehavior = False
        Me.MessagesList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderIndex
        '
        Me.ColumnHeaderIndex.Text = ""
        '
        'ColumnHeaderMessage
        '
        Me.ColumnHeaderMessage.Text = "Message"
        Me.ColumnHeaderMessage.Width = 210
        '
        'ErrorDialogFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(433, 256)
        Me.Controls.Add(Me.MessagesList)
        Me.Controls.Add(Me.MainToolStrip)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.Name = "ErrorDialogFrm"
        Me.Text = "Errors"
        Me.Panel1.ResumeLayout(False)
        Me.MainToolStrip.ResumeLayout(False)
        Me.MainToolStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MainToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonError As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonWarning As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButtonInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ListViewImages As System.Windows.Forms.ImageList
    Friend WithEvents MessagesList As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeaderIndex As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderMessage As System.Windows.Forms.ColumnHeader
End Class
