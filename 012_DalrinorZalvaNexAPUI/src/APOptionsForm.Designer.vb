Partial Class APOptionsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtProject As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents txtServer As System.Windows.Forms.TextBox
    Friend WithEvents txtPortNumber As System.Windows.Forms.TextBox
    Friend WithEvents lblPortNumber As System.Windows.Forms.Label
    Friend WithEvents lblServer As System.Windows.Forms.Label
    Friend WithEvents cmdAddServer As System.Windows.Forms.Button
    Friend WithEvents itsGraphOptions As Dalrinor.ZalvaNexAP.Graphs.UI.APGraphOptions
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents lstServers As System.Windows.Forms.ListView
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents cmdProjBrowse As System.Windows.Forms.Button
    Friend WithEvents lblOutFormat As System.Windows.Forms.Label
    Friend WithEvents cboOutFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents tabGraphs As System.Windows.Forms.TabPage
    Friend WithEvents tabServers As System.Windows.Forms.TabPage
    Friend WithEvents tabOutput As System.Windows.Forms.TabPage
    Friend WithEvents tabProject As System.Windows.Forms.TabPage
    Friend WithEvents chkAskToSaveProject As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents tabAutoMod As System.Windows.Forms.TabPage
    Friend WithEvents chkAMBackup As System.Windows.Forms.CheckBox
    Friend WithEvents tabZalvaNexAP As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtAPModel As System.Windows.Forms.TextBox
    Friend WithEvents txtAMModel As System.Windows.Forms.TextBox
    Friend WithEvents cmdAPModelBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdAMModelBrowse As System.Windows.Forms.Button
    Friend WithEvents txtASI1 As System.Windows.Forms.TextBox
    Friend WithEvents txtASI2 As System.Windows.Forms.TextBox
    Friend WithEvents txtASI3 As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabProject = New System.Windows.Forms.TabPage
        Me.chkAskToSaveProject = New System.Windows.Forms.CheckBox
        Me.txtProject = New System.Windows.Forms.TextBox
        Me.txtASI1 = New System.Windows.Forms.TextBox
        Me.cmdProjBrowse = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.tabOutput = New System.Windows.Forms.TabPage
        Me.cboOutFormat = New System.Windows.Forms.ComboBox
        Me.lblNotice = New System.Windows.Forms.Label
        Me.lblOutFormat = New System.Windows.Forms.Label
        Me.tabGraphs = New System.Windows.Forms.TabPage
        Me.itsGraphOptions = New Dalrinor.ZalvaNexAP.Graphs.UI.APGraphOptions
        Me.tabServers = New System.Windows.Forms.TabPage
        Me.cmdAddServer = New System.Windows.Forms.Button
        Me.txtServer = New System.Windows.Forms.TextBox
        Me.txtPortNumber = New System.Windows.Forms.TextBox
        Me.lblPortNumber = New System.Windows.Forms.Label
        Me.lblServer = New System.Windows.Forms.Label
        Me.lstServers = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.cmdRemove = New System.Windows.Forms.Button
        Me.tabZalvaNexAP = New System.Windows.Forms.TabPage
        Me.txtASI2 = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.cmdAPModelBrowse = New System.Windows.Forms.Button
        Me.txtAPModel = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.tabAutoMod = New System.Windows.Forms.TabPage
        Me.txtASI3 = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdAMModelBrowse = New System.Windows.Forms.Button
        Me.txtAMModel = New System.Windows.Forms.TextBox
        Me.chkAMBackup = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.TabControl1.SuspendLayout()
        Me.tabProject.SuspendLayout()
        Me.tabOutput.SuspendLayout()
        Me.tabGraphs.SuspendLayout()
        Me.tabServers.SuspendLayout()
        Me.tabZalvaNexAP.SuspendLayout()
        Me.tabAutoMod.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabProject)
        Me.TabControl1.Controls.Add(Me.tabOutput)
        Me.TabControl1.Controls.Add(Me.tabGraphs)
        Me.TabControl1.Controls.Add(Me.tabServers)
        Me.TabControl1.Controls.Add(Me.tabZalvaNexAP)
        Me.TabControl1.Controls.Add(Me.tabAutoMod)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(456, 245)
        Me.TabControl1.TabIndex = 0
        '
        'tabProject
        '
        Me.tabProject.Controls.Add(Me.chkAskToSaveProject)
        Me.tabProject.Controls.Add(Me.txtProject)
        Me.tabProject.Controls.Add(Me.txtASI1)
        Me.tabProject.Controls.Add(Me.cmdProjBrowse)
        Me.tabProject.Controls.Add(Me.Label1)
        Me.tabProject.Controls.Add(Me.Label2)
        Me.tabProject.Location = New System.Drawing.Point(4, 22)
        Me.tabProject.Name = "tabProject"
        Me.tabProject.Size = New System.Drawing.Size(448, 219)
        Me.tabProject.TabIndex = 4
        Me.tabProject.Tag = "3"
        Me.tabProject.Text = "Project Files"
        '
        'chkAskToSaveProject
        '
        Me.chkAskToSaveProject.Checked = True
        Me.chkAskToSaveProject.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAskToSaveProject.Location = New System.Drawing.Point(8, 8)
        Me.chkAskToSaveProject.Name = "chkAskToSaveProject"
        Me.chkAskToSaveProject.Size = New System.Drawing.Size(416, 24)
        Me.chkAskToSaveProject.TabIndex = 0
        Me.chkAskToSaveProject.Text = "Always ask before saving changes to project files."
        '
        'txtProject
        '
        Me.txtProject.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProject.Location = New System.Drawing.Point(8, 56)
        Me.txtProject.Name = "txtProject"
        Me.txtProject.Size = New System.Drawing.Size(408, 21)
        Me.txtProject.TabIndex = 4
        Me.txtProject.Text = ""
        '
        'txtASI1
        '
        Me.txtASI1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtASI1.Location = New System.Drawing.Point(8, 192)
        Me.txtASI1.Name = "txtASI1"
        Me.txtASI1.ReadOnly = True
        Me.txtASI1.Size = New System.Drawing.Size(432, 21)
        Me.txtASI1.TabIndex = 12
        Me.txtASI1.Text = ""
        '
        'cmdProjBrowse
        '
        Me.cmdProjBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdProjBrowse.Location = New System.Drawing.Point(416, 56)
        Me.cmdProjBrowse.Name = "cmdProjBrowse"
        Me.cmdProjBrowse.Size = New System.Drawing.Size(24, 20)
        Me.cmdProjBrowse.TabIndex = 13
        Me.cmdProjBrowse.Text = "..."
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 176)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(96, 17)
        Me.Label1.TabIndex = 14
        Me.Label1.Text = "Install Path ($ASI)"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 40)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(127, 17)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Default Project Directory"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tabOutput
        '
        Me.tabOutput.Controls.Add(Me.cboOutFormat)
        Me.tabOutput.Controls.Add(Me.lblNotice)
        Me.tabOutput.Controls.Add(Me.lblOutFormat)
        Me.tabOutput.Location = New System.Drawing.Point(4, 22)
        Me.tabOutput.Name = "tabOutput"
        Me.tabOutput.Size = New System.Drawing.Size(448, 219)
        Me.tabOutput.TabIndex = 3
        Me.tabOutput.Tag = "1"
        Me.tabOutput.Text = "Output Format"
        '
        'cboOutFormat
        '
        Me.cboOutFormat.Location = New System.Drawing.Point(16, 40)
        Me.cboOutFormat.Name = "cboOutFormat"
        Me.cboOutFormat.Size = New System.Drawing.Size(224, 21)
        Me.cboOutFormat.TabIndex = 1
        '
        'lblNotice
        '
        Me.lblNotice.Location = New System.Drawing.Point(16, 72)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(360, 120)
        Me.lblNotice.TabIndex = 2
        '
        'lblOutFormat
        '
        Me.lblOutFormat.Location = New System.Drawing.Point(16, 16)
        Me.lblOutFormat.Name = "lblOutFormat"
        Me.lblOutFormat.Size = New System.Drawing.Size(232, 23)
        Me.lblOutFormat.TabIndex = 0
        Me.lblOutFormat.Text = "Default Output File Format:"
        Me.lblOutFormat.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tabGraphs
        '
        Me.tabGraphs.Controls.Add(Me.itsGraphOptions)
        Me.tabGraphs.Location = New System.Drawing.Point(4, 22)
        Me.tabGraphs.Name = "tabGraphs"
        Me.tabGraphs.Size = New System.Drawing.Size(448, 219)
        Me.tabGraphs.TabIndex = 1
        Me.tabGraphs.Tag = "1"
        Me.tabGraphs.Text = "Graphs"
        '
        'itsGraphOptions
        '
        Me.itsGraphOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itsGraphOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itsGraphOptions.Location = New System.Drawing.Point(0, 0)
        Me.itsGraphOptions.Name = "itsGraphOptions"
        Me.itsGraphOptions.Size = New System.Drawing.Size(448, 219)
        Me.itsGraphOptions.TabIndex = 0
        '
        'tabServers
        '
        Me.tabServers.Controls.Add(Me.cmdAddServer)
        Me.tabServers.Controls.Add(Me.txtServer)
        Me.tabServers.Controls.Add(Me.txtPortNumber)
        Me.tabServers.Controls.Add(Me.lblPortNumber)
        Me.tabServers.Controls.Add(Me.lblServer)
        Me.tabServers.Controls.Add(Me.lstServers)
        Me.tabServers.Controls.Add(Me.cmdRemove)
        Me.tabServers.Location = New System.Drawing.Point(4, 22)
        Me.tabServers.Name = "tabServers"
        Me.tabServers.Size = New System.Drawing.Size(448, 219)
        Me.tabServers.TabIndex = 2
        Me.tabServers.Tag = "1"
        Me.tabServers.Text = "Servers"
        '
        'cmdAddServer
        '
        Me.cmdAddServer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAddServer.Location = New System.Drawing.Point(360, 24)
        Me.cmdAddServer.Name = "cmdAddServer"
        Me.cmdAddServer.TabIndex = 5
        Me.cmdAddServer.Text = "Add"
        Me.ToolTip1.SetToolTip(Me.cmdAddServer, "Add Server")
        '
        'txtServer
        '
        Me.txtServer.Location = New System.Drawing.Point(8, 24)
        Me.txtServer.Name = "txtServer"
        Me.txtServer.Size = New System.Drawing.Size(192, 21)
        Me.txtServer.TabIndex = 0
        Me.txtServer.Text = ""
        '
        'txtPortNumber
        '
        Me.txtPortNumber.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPortNumber.Location = New System.Drawing.Point(208, 24)
        Me.txtPortNumber.Name = "txtPortNumber"
        Me.txtPortNumber.Size = New System.Drawing.Size(136, 21)
        Me.txtPortNumber.TabIndex = 1
        Me.txtPortNumber.Text = ""
        '
        'lblPortNumber
        '
        Me.lblPortNumber.AutoSize = True
        Me.lblPortNumber.Location = New System.Drawing.Point(208, 8)
        Me.lblPortNumber.Name = "lblPortNumber"
        Me.lblPortNumber.Size = New System.Drawing.Size(72, 17)
        Me.lblPortNumber.TabIndex = 4
        Me.lblPortNumber.Text = "Port Number:"
        Me.lblPortNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblServer
        '
        Me.lblServer.AutoSize = True
        Me.lblServer.Location = New System.Drawing.Point(8, 8)
        Me.lblServer.Name = "lblServer"
        Me.lblServer.Size = New System.Drawing.Size(40, 17)
        Me.lblServer.TabIndex = 3
        Me.lblServer.Text = "Server:"
        Me.lblServer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstServers
        '
        Me.lstServers.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstServers.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstServers.FullRowSelect = True
        Me.lstServers.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstServers.HideSelection = False
        Me.lstServers.LabelWrap = False
        Me.lstServers.Location = New System.Drawing.Point(8, 54)
        Me.lstServers.Name = "lstServers"
        Me.lstServers.Size = New System.Drawing.Size(336, 155)
        Me.lstServers.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstServers.TabIndex = 11
        Me.lstServers.TabStop = False
        Me.lstServers.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Server-Port"
        Me.ColumnHeader1.Width = 174
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "AP Version"
        Me.ColumnHeader2.Width = 64
        '
        'cmdRemove
        '
        Me.cmdRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRemove.Location = New System.Drawing.Point(360, 56)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.TabIndex = 9
        Me.cmdRemove.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.cmdRemove, "Remove the selected Server(s).")
        '
        'tabZalvaNexAP
        '
        Me.tabZalvaNexAP.Controls.Add(Me.txtASI2)
        Me.tabZalvaNexAP.Controls.Add(Me.Label4)
        Me.tabZalvaNexAP.Controls.Add(Me.cmdAPModelBrowse)
        Me.tabZalvaNexAP.Controls.Add(Me.txtAPModel)
        Me.tabZalvaNexAP.Controls.Add(Me.Label3)
        Me.tabZalvaNexAP.Location = New System.Drawing.Point(4, 22)
        Me.tabZalvaNexAP.Name = "tabZalvaNexAP"
        Me.tabZalvaNexAP.Size = New System.Drawing.Size(448, 219)
        Me.tabZalvaNexAP.TabIndex = 0
        Me.tabZalvaNexAP.Tag = "1"
        Me.tabZalvaNexAP.Text = "ZalvaNex AP"
        '
        'txtASI2
        '
        Me.txtASI2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtASI2.Location = New System.Drawing.Point(8, 192)
        Me.txtASI2.Name = "txtASI2"
        Me.txtASI2.ReadOnly = True
        Me.txtASI2.Size = New System.Drawing.Size(432, 21)
        Me.txtASI2.TabIndex = 15
        Me.txtASI2.Text = ""
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(8, 176)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(96, 17)
        Me.Label4.TabIndex = 16
        Me.Label4.Text = "Install Path ($ASI)"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdAPModelBrowse
        '
        Me.cmdAPModelBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAPModelBrowse.Location = New System.Drawing.Point(416, 24)
        Me.cmdAPModelBrowse.Name = "cmdAPModelBrowse"
        Me.cmdAPModelBrowse.Size = New System.Drawing.Size(24, 20)
        Me.cmdAPModelBrowse.TabIndex = 14
        Me.cmdAPModelBrowse.Text = "..."
        '
        'txtAPModel
        '
        Me.txtAPModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAPModel.Location = New System.Drawing.Point(8, 24)
        Me.txtAPModel.Name = "txtAPModel"
        Me.txtAPModel.Size = New System.Drawing.Size(408, 21)
        Me.txtAPModel.TabIndex = 5
        Me.txtAPModel.Text = ""
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(122, 17)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Default Model Directory"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'tabAutoMod
        '
        Me.tabAutoMod.Controls.Add(Me.txtASI3)
        Me.tabAutoMod.Controls.Add(Me.Label6)
        Me.tabAutoMod.Controls.Add(Me.cmdAMModelBrowse)
        Me.tabAutoMod.Controls.Add(Me.txtAMModel)
        Me.tabAutoMod.Controls.Add(Me.chkAMBackup)
        Me.tabAutoMod.Controls.Add(Me.Label5)
        Me.tabAutoMod.Location = New System.Drawing.Point(4, 22)
        Me.tabAutoMod.Name = "tabAutoMod"
        Me.tabAutoMod.Size = New System.Drawing.Size(448, 219)
        Me.tabAutoMod.TabIndex = 5
        Me.tabAutoMod.Tag = "2"
        Me.tabAutoMod.Text = "AutoMod"
        '
        'txtASI3
        '
        Me.txtASI3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtASI3.Location = New System.Drawing.Point(8, 192)
        Me.txtASI3.Name = "txtASI3"
        Me.txtASI3.ReadOnly = True
        Me.txtASI3.Size = New System.Drawing.Size(432, 21)
        Me.txtASI3.TabIndex = 18
        Me.txtASI3.Text = ""
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(8, 176)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 17)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "Install Path ($ASI)"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'cmdAMModelBrowse
        '
        Me.cmdAMModelBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdAMModelBrowse.Location = New System.Drawing.Point(416, 56)
        Me.cmdAMModelBrowse.Name = "cmdAMModelBrowse"
        Me.cmdAMModelBrowse.Size = New System.Drawing.Size(24, 20)
        Me.cmdAMModelBrowse.TabIndex = 17
        Me.cmdAMModelBrowse.Text = "..."
        '
        'txtAMModel
        '
        Me.txtAMModel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAMModel.Location = New System.Drawing.Point(8, 56)
        Me.txtAMModel.Name = "txtAMModel"
        Me.txtAMModel.Size = New System.Drawing.Size(408, 21)
        Me.txtAMModel.TabIndex = 16
        Me.txtAMModel.Text = ""
        '
        'chkAMBackup
        '
        Me.chkAMBackup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAMBackup.Checked = True
        Me.chkAMBackup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkAMBackup.Location = New System.Drawing.Point(8, 8)
        Me.chkAMBackup.Name = "chkAMBackup"
        Me.chkAMBackup.Size = New System.Drawing.Size(432, 24)
        Me.chkAMBackup.TabIndex = 0
        Me.chkAMBackup.Text = "Backup arc before importing into newer version of AutoMod."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 40)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(122, 17)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Default Model Directory"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Location = New System.Drawing.Point(8, 8)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(248, 24)
        Me.lblStatus.TabIndex = 12
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(280, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 24)
        Me.cmdOK.TabIndex = 8
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(368, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 24)
        Me.cmdCancel.TabIndex = 9
        Me.cmdCancel.Text = "Cancel"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Controls.Add(Me.lblStatus)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 245)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(456, 40)
        Me.Panel1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(448, 219)
        Me.TabPage1.TabIndex = 5
        Me.TabPage1.Text = "AutoMod"
        '
        'APOptionsForm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(456, 285)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "APOptionsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options"
        Me.TabControl1.ResumeLayout(False)
        Me.tabProject.ResumeLayout(False)
        Me.tabOutput.ResumeLayout(False)
        Me.tabGraphs.ResumeLayout(False)
        Me.tabServers.ResumeLayout(False)
        Me.tabZalvaNexAP.ResumeLayout(False)
        Me.tabAutoMod.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
