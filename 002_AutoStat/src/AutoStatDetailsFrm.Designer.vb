<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoStatDetailsFrm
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
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AutoStatDetailsFrm))
        Me.MainMenu = New System.Windows.Forms.MenuStrip()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyAllToClipboardToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SystemDirectory = New System.Windows.Forms.Label()
        Me.ComponentListView = New System.Windows.Forms.ListView()
        Me.ColComponent = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColVersion = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColBuild = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColLocation = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CloseBtn = New System.Windows.Forms.Button()
        Me.MainMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu
        '
        Me.MainMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditToolStripMenuItem})
        Me.MainMenu.Location = New System.Drawing.Point(0, 0)
        Me.MainMenu.Name = "MainMenu"
        Me.MainMenu.Size = New System.Drawing.Size(382, 24)
        Me.MainMenu.TabIndex = 1
        Me.MainMenu.Text = "MenuStrip1"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CopyToClipboardToolStripMenuItem, Me.CopyAllToClipboardToolStripMenuItem})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'CopyToClipboardToolStripMenuItem
        '
        Me.CopyToClipboardToolStripMenuItem.Name = "CopyToClipboardToolStripMenuItem"
        Me.CopyToClipboardToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.CopyToClipboardToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.CopyToClipboardToolStripMenuItem.Text = "&Copy To Clipboard"
        '
        'CopyAllToClipboardToolStripMenuItem
        '
        Me.CopyAllToClipboardToolStripMenuItem.Name = "CopyAllToClipboardToolStripMenuItem"
        Me.CopyAllToClipboardToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.CopyAllToClipboardToolStripMenuItem.Size = New System.Drawing.Size(215, 22)
        Me.CopyAllToClipboardToolStripMenuItem.Text = "Copy &All To Clipboard"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Versions of Installed Components"
        '
        'SystemDirectory
        '
        Me.SystemDirectory.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SystemDirectory.AutoSize = True
        Me.SystemDirectory.Location = New System.Drawing.Point(12, 256)
        Me.SystemDirectory.Name = "SystemDirectory"
        Me.SystemDirectory.Size = New System.Drawing.Size(112, 13)
        Me.SystemDirectory.TabIndex = 2
        Me.SystemDirectory.Text = "System Directory: {0}"
        '
        'ComponentListView
        '
        Me.ComponentListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ComponentListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColComponent, Me.ColVersion, Me.ColBuild, Me.ColLocation})
        Me.ComponentListView.FullRowSelect = True
        Me.ComponentListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.ComponentListView.HideSelection = False
        Me.ComponentListView.LabelWrap = False
        Me.ComponentListView.Location = New System.Drawing.Point(12, 49)
        Me.ComponentListView.Name = "ComponentListView"
        Me.ComponentListView.Size = New System.Drawing.Size(358, 204)
        Me.ComponentListView.TabIndex = 2
        Me.ComponentListView.UseCompatibleStateImageBehavior = False
        Me.ComponentListView.View = System.Windows.Forms.View.Details
        '
        'ColComponent
        '
        Me.ColComponent.Text = "Component"
        '
        'ColVersion
        '
        Me.ColVersion.Text = "Version"
        '
        'ColBuild
        '
        Me.ColBuild.Text = "Build"
        '
        'ColLocation
        '
        Me.ColLocation.Text = "Location"
        '
        'CloseBtn
        '
        Me.CloseBtn.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseBtn.Location = New System.Drawing.Point(295, 271)
        Me.CloseBtn.Name = "CloseBtn"
        Me.CloseBtn.Size = New System.Drawing.Size(75, 23)
        Me.CloseBtn.TabIndex = 0
        Me.CloseBtn.Text = "Close"
        Me.CloseBtn.UseVisualStyleBackColor = True
        '
        'AutoStatDetailsFrm
        '
        Me.AcceptButton = Me.CloseBtn
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(382, 306)
        Me.Controls.Add(Me.CloseBtn)
        Me.Controls.Add(Me.ComponentListView)
        Me.Controls.Add(Me.SystemDirectory)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.MainMenu)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MainMenu
        Me.Name = "AutoStatDetailsFrm"
        Me.Text = "AutoStat Details Window"
        Me.MainMenu.ResumeLayout(False)
        Me.MainMenu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MainMenu As System.Windows.Forms.MenuStrip
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyAllToClipboardToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SystemDirectory As System.Windows.Forms.Label
    Friend WithEvents ComponentListView As System.Windows.Forms.ListView
    Friend WithEvents CloseBtn As System.Windows.Forms.Button
    Friend WithEvents ColComponent As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColVersion As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColBuild As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColLocation As System.Windows.Forms.ColumnHeader
End Class
