<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RunningWindow
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RunningWindow))
        Me.mainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.fileMenu = New System.Windows.Forms.MenuItem
        Me.saveLogMenuItem = New System.Windows.Forms.MenuItem
        Me.exitMenuItem = New System.Windows.Forms.MenuItem
        Me.editMenu = New System.Windows.Forms.MenuItem
        Me.copyMenuItem = New System.Windows.Forms.MenuItem
        Me.helpMenu = New System.Windows.Forms.MenuItem
        Me.helpMenuItem = New System.Windows.Forms.MenuItem
        Me.aboutMenuItem = New System.Windows.Forms.MenuItem
        Me.panel2 = New System.Windows.Forms.Panel
        Me.logLabel = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.btnQuit = New System.Windows.Forms.Button
        Me.txtOutput = New System.Windows.Forms.TextBox
        Me.panel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.fileMenu, Me.editMenu, Me.helpMenu})
        '
        'fileMenu
        '
        Me.fileMenu.Index = 0
        Me.fileMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.saveLogMenuItem, Me.exitMenuItem})
        Me.fileMenu.Text = "&File"
        '
        'saveLogMenuItem
        '
        Me.saveLogMenuItem.Index = 0
        Me.saveLogMenuItem.Text = "&Save Log As"
        '
        'exitMenuItem
        '
        Me.exitMenuItem.Index = 1
        Me.exitMenuItem.Text = "E&xit"
        '
        'editMenu
        '
        Me.editMenu.Index = 1
        Me.editMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.copyMenuItem})
        Me.editMenu.Text = "&Edit"
        '
        'copyMenuItem
        '
        Me.copyMenuItem.Index = 0
        Me.copyMenuItem.Text = "&Copy to Clipboard"
        '
        'helpMenu
        '
        Me.helpMenu.Index = 2
        Me.helpMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.helpMenuItem, Me.aboutMenuItem})
        Me.helpMenu.Text = "&Help"
        '
        'helpMenuItem
        '
        Me.helpMenuItem.Index = 0
        Me.helpMenuItem.Text = "&Help"
        '
        'aboutMenuItem
        '
        Me.aboutMenuItem.Index = 1
        Me.aboutMenuItem.Text = "&About"
        '
        'panel2
        '
        Me.panel2.Controls.Add(Me.logLabel)
        Me.panel2.Dock = System.Windows.Forms.DockStyle.Top
        Me.panel2.Location = New System.Drawing.Point(0, 0)
        Me.panel2.Margin = New System.Windows.Forms.Padding(2)
        Me.panel2.Name = "panel2"
        Me.panel2.Size = New System.Drawing.Size(502, 28)
        Me.panel2.TabIndex = 5
        Me.panel2.Text = "panel2"
        '
        'logLabel
        '
        Me.logLabel.AutoSize = True
        Me.logLabel.Location = New System.Drawing.Point(2, 7)
        Me.logLabel.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.logLabel.Name = "logLabel"
        Me.logLabel.Size = New System.Drawing.Size(100, 13)
        Me.logLabel.TabIndex = 0
        Me.logLabel.Text = "Process Server Log"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnQuit, 1, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 342)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(502, 31)
        Me.TableLayoutPanel1.TabIndex = 6
        '
        'btnQuit
        '
        Me.btnQuit.Location = New System.Drawing.Point(213, 3)
        Me.btnQuit.Name = "btnQuit"
        Me.btnQuit.Size = New System.Drawing.Size(75, 23)
        Me.btnQuit.TabIndex = 0
        Me.btnQuit.Text = "Quit"
        Me.btnQuit.UseVisualStyleBackColor = True
        '
        'txtOutput
        '
        Me.txtOutput.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtOutput.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtOutput.Location = New System.Drawing.Point(0, 28)
        Me.txtOutput.Multiline = True
        Me.txtOutput.Name = "txtOutput"
        Me.txtOutput.ReadOnly = True
        Me.txtOutput.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtOutput.Size = New System.Drawing.Size(502, 314)
        Me.txtOutput.TabIndex = 8
        '
        'RunningWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(502, 373)
        Me.Controls.Add(Me.txtOutput)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.Menu = Me.mainMenu1
        Me.Name = "RunningWindow"
        Me.Text = "Process Server"
        Me.panel2.ResumeLayout(False)
        Me.panel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents fileMenu As System.Windows.Forms.MenuItem
    Friend WithEvents saveLogMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents editMenu As System.Windows.Forms.MenuItem
    Friend WithEvents copyMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents helpMenu As System.Windows.Forms.MenuItem
    Friend WithEvents helpMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents aboutMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents exitMenuItem As System.Windows.Forms.MenuItem
    Friend WithEvents panel2 As System.Windows.Forms.Panel
    Friend WithEvents logLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnQuit As System.Windows.Forms.Button
    Friend WithEvents txtOutput As System.Windows.Forms.TextBox
End Class
