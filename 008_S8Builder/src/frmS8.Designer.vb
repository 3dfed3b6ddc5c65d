Partial Class frmS8
    Inherits System.Windows.Forms.Form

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
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnSimul8 As System.Windows.Forms.Button
    Friend WithEvents btnAutoMod As System.Windows.Forms.Button
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents rtfMsg As System.Windows.Forms.RichTextBox
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuConvertConvert As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFileExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsSimul8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOptionsAutoMod As System.Windows.Forms.MenuItem
    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents ToolTiptxtSimul8 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTiptxtAutoMod As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipbtnAutoMod As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipbtnSimul8 As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipbtnConvert As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipbtnExit As System.Windows.Forms.ToolTip
    Friend WithEvents ToolTipRtfMsg As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents txtSimul8 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAutoMod As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialogSimul8 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialogAutoMod As System.Windows.Forms.SaveFileDialog
    Friend WithEvents HelpAbout As System.Windows.Forms.MenuItem

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmS8))
        Me.btnSimul8 = New System.Windows.Forms.Button
        Me.btnAutoMod = New System.Windows.Forms.Button
        Me.btnConvert = New System.Windows.Forms.Button
        Me.rtfMsg = New System.Windows.Forms.RichTextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.MainMenu = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuFileExit = New System.Windows.Forms.MenuItem
        Me.mnuConvert = New System.Windows.Forms.MenuItem
        Me.mnuConvertConvert = New System.Windows.Forms.MenuItem
        Me.mnuOptions = New System.Windows.Forms.MenuItem
        Me.mnuOptionsSimul8 = New System.Windows.Forms.MenuItem
        Me.mnuOptionsAutoMod = New System.Windows.Forms.MenuItem
        Me.mnuHelp = New System.Windows.Forms.MenuItem
        Me.HelpAbout = New System.Windows.Forms.MenuItem
        Me.ToolTiptxtSimul8 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTiptxtAutoMod = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipbtnAutoMod = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipbtnSimul8 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipbtnConvert = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipbtnExit = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolTipRtfMsg = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.lblSource = New System.Windows.Forms.Label
        Me.txtSimul8 = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAutoMod = New System.Windows.Forms.TextBox
        Me.OpenFileDialogSimul8 = New System.Windows.Forms.OpenFileDialog
        Me.SaveFileDialogAutoMod = New System.Windows.Forms.SaveFileDialog
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnSimul8
        '
        Me.btnSimul8.Location = New System.Drawing.Point(472, 24)
        Me.btnSimul8.Name = "btnSimul8"
        Me.btnSimul8.Size = New System.Drawing.Size(72, 24)
        Me.btnSimul8.TabIndex = 4
        Me.btnSimul8.Text = "&Simul8"
        '
        'btnAutoMod
        '
        Me.btnAutoMod.Location = New System.Drawing.Point(472, 64)
        Me.btnAutoMod.Name = "btnAutoMod"
        Me.btnAutoMod.Size = New System.Drawing.Size(72, 24)
        Me.btnAutoMod.TabIndex = 5
        Me.btnAutoMod.Text = "&AutoMod"
        '
        'btnConvert
        '
        Me.btnConvert.Location = New System.Drawing.Point(472, 104)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(72, 24)
        Me.btnConvert.TabIndex = 6
        Me.btnConvert.Text = "&Convert"
        '
        'rtfMsg
        '
        Me.rtfMsg.Location = New System.Drawing.Point(8, 134)
        Me.rtfMsg.Name = "rtfMsg"
        Me.rtfMsg.ReadOnly = True
        Me.rtfMsg.Size = New System.Drawing.Size(456, 136)
        Me.rtfMsg.TabIndex = 3
        Me.rtfMsg.Text = ""
        Me.rtfMsg.WordWrap = False
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 119)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Message"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnExit
        '
        Me.btnExit.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnExit.Location = New System.Drawing.Point(472, 176)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(72, 24)
        Me.btnExit.TabIndex = 7
        Me.btnExit.Text = "&Exit"
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuConvert, Me.mnuOptions, Me.mnuHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileExit})
        Me.mnuFile.Text = "&File"
        '
        'mnuFileExit
        '
        Me.mnuFileExit.Index = 0
        Me.mnuFileExit.Text = "E&xit"
        '
        'mnuConvert
        '
        Me.mnuConvert.Index = 1
        Me.mnuConvert.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuConvertConvert})
        Me.mnuConvert.Text = "&Convert"
        '
        'mnuConvertConvert
        '
        Me.mnuConvertConvert.Index = 0
        Me.mnuConvertConvert.Text = "&Convert"
        '
        'mnuOptions
        '
        Me.mnuOptions.Index = 2
        Me.mnuOptions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuOptionsSimul8, Me.mnuOptionsAutoMod})
        Me.mnuOptions.Text = "&Options"
        '
        'mnuOptionsSimul8
        '
        Me.mnuOptionsSimul8.Index = 0
        Me.mnuOptionsSimul8.Text = "&Simul8"
        '
        'mnuOptionsAutoMod
        '
        Me.mnuOptionsAutoMod.Index = 1
        Me.mnuOptionsAutoMod.Text = "&AutoMod"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 3
        Me.mnuHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.HelpAbout})
        Me.mnuHelp.Text = "&Help"
        '
        'HelpAbout
        '
        Me.HelpAbout.Index = 0
        Me.HelpAbout.Text = "&About"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblSource, Me.txtSimul8, Me.Label1, Me.txtAutoMod})
        Me.GroupBox1.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(456, 104)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'lblSource
        '
        Me.lblSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblSource.Location = New System.Drawing.Point(5, 24)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(46, 16)
        Me.lblSource.TabIndex = 6
        Me.lblSource.Text = "Simul8:"
        Me.lblSource.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSimul8
        '
        Me.txtSimul8.Location = New System.Drawing.Point(59, 22)
        Me.txtSimul8.Name = "txtSimul8"
        Me.txtSimul8.Size = New System.Drawing.Size(392, 20)
        Me.txtSimul8.TabIndex = 1
        Me.txtSimul8.Text = "C:\Modeler\Projects\Simul8 Builder\S8Models\test.xml"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.Location = New System.Drawing.Point(5, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 16)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "AutoMod:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAutoMod
        '
        Me.txtAutoMod.Location = New System.Drawing.Point(59, 62)
        Me.txtAutoMod.Name = "txtAutoMod"
        Me.txtAutoMod.Size = New System.Drawing.Size(392, 20)
        Me.txtAutoMod.TabIndex = 2
        Me.txtAutoMod.Text = "C:\Modeler\Projects\Simul8 Builder\S8Models\test.xml"
        '
        'OpenFileDialogSimul8
        '
        Me.OpenFileDialogSimul8.Filter = "Simul8 XML (*.xml;*.xs8) |*.xml;*.xs8|All files|*.*"
        Me.OpenFileDialogSimul8.Title = "Simul8 Xml"
        '
        'SaveFileDialogAutoMod
        '
        Me.SaveFileDialogAutoMod.DefaultExt = "mod"
        Me.SaveFileDialogAutoMod.FileName = "model"
        Me.SaveFileDialogAutoMod.Filter = "AutoMod Model|*.mod"
        '
        'frmS8
        '
        Me.AcceptButton = Me.btnConvert
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.btnExit
        Me.ClientSize = New System.Drawing.Size(554, 283)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.btnSimul8, Me.btnAutoMod, Me.btnConvert, Me.rtfMsg, Me.Label2, Me.btnExit})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Menu = Me.MainMenu
        Me.MinimizeBox = False
        Me.Name = "frmS8"
        Me.Text = "SIMUL8-2-AutoMod Converter"
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
