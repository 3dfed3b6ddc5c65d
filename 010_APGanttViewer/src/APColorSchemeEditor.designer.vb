<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class APColorSchemeEditor
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
            RemoveHandler ZalvaNexAP.Applications.Gantt.ColorScheme.OnColorSchemeIndexChanged, AddressOf OnColorSchemeIndexChanged_Handler
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDynamic As System.Windows.Forms.Button
    Friend WithEvents cmdSepBar As System.Windows.Forms.Button
    Friend WithEvents cmdUser As System.Windows.Forms.Button
    Friend WithEvents cmdMinor As System.Windows.Forms.Button
    Friend WithEvents cmdMajor As System.Windows.Forms.Button
    Friend WithEvents cmdNameText As System.Windows.Forms.Button
    Friend WithEvents cmdPanelBack As System.Windows.Forms.Button
    Friend WithEvents cmdGanttBack As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdResetGantt As System.Windows.Forms.Button
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents cmdResetMode As System.Windows.Forms.Button
    Friend WithEvents grpViewing As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRight As System.Windows.Forms.Button
    Friend WithEvents cmdColor1 As System.Windows.Forms.Button
    Friend WithEvents cmdColor2 As System.Windows.Forms.Button
    Friend WithEvents cmdColor3 As System.Windows.Forms.Button
    Friend WithEvents cmdColor4 As System.Windows.Forms.Button
    Friend WithEvents cmdColor11 As System.Windows.Forms.Button
    Friend WithEvents cmdColor12 As System.Windows.Forms.Button
    Friend WithEvents cmdColor13 As System.Windows.Forms.Button
    Friend WithEvents cmdColor14 As System.Windows.Forms.Button
    Friend WithEvents cmdColor5 As System.Windows.Forms.Button
    Friend WithEvents cmdColor15 As System.Windows.Forms.Button
    Friend WithEvents cmdColor10 As System.Windows.Forms.Button
    Friend WithEvents cmdColor18 As System.Windows.Forms.Button
    Friend WithEvents cmdColor17 As System.Windows.Forms.Button
    Friend WithEvents cmdColor9 As System.Windows.Forms.Button
    Friend WithEvents cmdColor8 As System.Windows.Forms.Button
    Friend WithEvents cmdColor7 As System.Windows.Forms.Button
    Friend WithEvents cmdColor16 As System.Windows.Forms.Button
    Friend WithEvents cmdColor6 As System.Windows.Forms.Button
    Friend WithEvents cboColorScheme As System.Windows.Forms.ComboBox
    Friend WithEvents txtFilename As System.Windows.Forms.TextBox
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents lblViewingCount As System.Windows.Forms.Label
    Friend WithEvents cmdLeft As System.Windows.Forms.Button
    Friend WithEvents lblContinuous0 As System.Windows.Forms.Label
    Friend WithEvents lblContinuous2 As System.Windows.Forms.Label
    Friend WithEvents LblContinuous1 As System.Windows.Forms.Label
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents imgColorScheme As System.Windows.Forms.ImageList
    Friend WithEvents mnuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelMode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDelModeEntries As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCmdMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDeleteEntry As System.Windows.Forms.MenuItem
    Friend WithEvents cmdSnap As System.Windows.Forms.Button
    Friend WithEvents cmdColor20 As System.Windows.Forms.Button
    Friend WithEvents cmdColor19 As System.Windows.Forms.Button
    Friend WithEvents cmdMarkers As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APColorSchemeEditor))
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.cmdSnap = New System.Windows.Forms.Button
        Me.cmdMarkers = New System.Windows.Forms.Button
        Me.cmdDynamic = New System.Windows.Forms.Button
        Me.cmdSepBar = New System.Windows.Forms.Button
        Me.cmdUser = New System.Windows.Forms.Button
        Me.cmdMinor = New System.Windows.Forms.Button
        Me.cmdMajor = New System.Windows.Forms.Button
        Me.cmdNameText = New System.Windows.Forms.Button
        Me.cmdPanelBack = New System.Windows.Forms.Button
        Me.cmdGanttBack = New System.Windows.Forms.Button
        Me.cmdResetGantt = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.cmdResetMode = New System.Windows.Forms.Button
        Me.grpViewing = New System.Windows.Forms.GroupBox
        Me.cmdColor20 = New System.Windows.Forms.Button
        Me.cmdColor19 = New System.Windows.Forms.Button
        Me.lblViewingCount = New System.Windows.Forms.Label
        Me.cmdLeft = New System.Windows.Forms.Button
        Me.cmdRight = New System.Windows.Forms.Button
        Me.cmdColor1 = New System.Windows.Forms.Button
        Me.cmdColor2 = New System.Windows.Forms.Button
        Me.cmdColor3 = New System.Windows.Forms.Button
        Me.cmdColor4 = New System.Windows.Forms.Button
        Me.cmdColor11 = New System.Windows.Forms.Button
        Me.cmdColor12 = New System.Windows.Forms.Button
        Me.cmdColor13 = New System.Windows.Forms.Button
        Me.cmdColor14 = New System.Windows.Forms.Button
        Me.cmdColor5 = New System.Windows.Forms.Button
        Me.cmdColor15 = New System.Windows.Forms.Button
        Me.cmdColor10 = New System.Windows.Forms.Button
        Me.cmdColor18 = New System.Windows.Forms.Button
        Me.cmdColor17 = New System.Windows.Forms.Button
        Me.cmdColor9 = New System.Windows.Forms.Button
        Me.cmdColor8 = New System.Windows.Forms.Button
        Me.cmdColor7 = New System.Windows.Forms.Button
        Me.cmdColor16 = New System.Windows.Forms.Button
        Me.cmdColor6 = New System.Windows.Forms.Button
        Me.lblContinuous0 = New System.Windows.Forms.Label
        Me.LblContinuous1 = New System.Windows.Forms.Label
        Me.lblContinuous2 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cboColorScheme = New System.Windows.Forms.ComboBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuNew = New System.Windows.Forms.MenuItem
        Me.mnuOpen = New System.Windows.Forms.MenuItem
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuSave = New System.Windows.Forms.MenuItem
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.mnuDelMode = New System.Windows.Forms.MenuItem
        Me.mnuDelModeEntries = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.Label3 = New System.Windows.Forms.Label
        Me.txtFilename = New System.Windows.Forms.TextBox
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.cmdApply = New System.Windows.Forms.Button
        Me.imgColorScheme = New System.Windows.Forms.ImageList(Me.components)
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.mnuDeleteEntry = New System.Windows.Forms.MenuItem
        Me.mnuCmdMenu = New System.Windows.Forms.ContextMenu
        Me.GroupBox2.SuspendLayout()
        Me.grpViewing.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdSnap)
        Me.GroupBox2.Controls.Add(Me.cmdMarkers)
        Me.GroupBox2.Controls.Add(Me.cmdDynamic)
        Me.GroupBox2.Controls.Add(Me.cmdSepBar)
        Me.GroupBox2.Controls.Add(Me.cmdUser)
        Me.GroupBox2.Controls.Add(Me.cmdMinor)
        Me.GroupBox2.Controls.Add(Me.cmdMajor)
        Me.GroupBox2.Controls.Add(Me.cmdNameText)
        Me.GroupBox2.Controls.Add(Me.cmdPanelBack)
        Me.GroupBox2.Controls.Add(Me.cmdGanttBack)
        Me.GroupBox2.Controls.Add(Me.cmdResetGantt)
        Me.GroupBox2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(8, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(152, 407)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Gantt Window Colors"
        '
        'cmdSnap
        '
        Me.cmdSnap.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSnap.Location = New System.Drawing.Point(16, 234)
        Me.cmdSnap.Name = "cmdSnap"
        Me.cmdSnap.Size = New System.Drawing.Size(120, 28)
        Me.cmdSnap.TabIndex = 14
        Me.cmdSnap.Text = "Snap Grid Lines"
        '
        'cmdMarkers
        '
        Me.cmdMarkers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMarkers.Location = New System.Drawing.Point(15, 339)
        Me.cmdMarkers.Name = "cmdMarkers"
        Me.cmdMarkers.Size = New System.Drawing.Size(120, 28)
        Me.cmdMarkers.TabIndex = 12
        Me.cmdMarkers.Text = "Start / Due Markers"
        '
        'cmdDynamic
        '
        Me.cmdDynamic.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDynamic.Location = New System.Drawing.Point(15, 269)
        Me.cmdDynamic.Name = "cmdDynamic"
        Me.cmdDynamic.Size = New System.Drawing.Size(120, 28)
        Me.cmdDynamic.TabIndex = 10
        Me.cmdDynamic.Text = "Dynamic Grid Line"
        '
        'cmdSepBar
        '
        Me.cmdSepBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSepBar.Location = New System.Drawing.Point(15, 304)
        Me.cmdSepBar.Name = "cmdSepBar"
        Me.cmdSepBar.Size = New System.Drawing.Size(120, 28)
        Me.cmdSepBar.TabIndex = 11
        Me.cmdSepBar.Text = "Separator Bars"
        '
        'cmdUser
        '
        Me.cmdUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUser.Location = New System.Drawing.Point(16, 199)
        Me.cmdUser.Name = "cmdUser"
        Me.cmdUser.Size = New System.Drawing.Size(120, 28)
        Me.cmdUser.TabIndex = 9
        Me.cmdUser.Text = "User Grid Lines"
        '
        'cmdMinor
        '
        Me.cmdMinor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMinor.Location = New System.Drawing.Point(16, 129)
        Me.cmdMinor.Name = "cmdMinor"
        Me.cmdMinor.Size = New System.Drawing.Size(120, 28)
        Me.cmdMinor.TabIndex = 7
        Me.cmdMinor.Text = "Minor Grid Lines"
        '
        'cmdMajor
        '
        Me.cmdMajor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdMajor.Location = New System.Drawing.Point(16, 164)
        Me.cmdMajor.Name = "cmdMajor"
        Me.cmdMajor.Size = New System.Drawing.Size(120, 28)
        Me.cmdMajor.TabIndex = 8
        Me.cmdMajor.Text = "Major Grid Lines"
        '
        'cmdNameText
        '
        Me.cmdNameText.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdNameText.Location = New System.Drawing.Point(16, 94)
        Me.cmdNameText.Name = "cmdNameText"
        Me.cmdNameText.Size = New System.Drawing.Size(120, 28)
        Me.cmdNameText.TabIndex = 6
        Me.cmdNameText.Text = "Text"
        '
        'cmdPanelBack
        '
        Me.cmdPanelBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdPanelBack.Location = New System.Drawing.Point(16, 59)
        Me.cmdPanelBack.Name = "cmdPanelBack"
        Me.cmdPanelBack.Size = New System.Drawing.Size(120, 28)
        Me.cmdPanelBack.TabIndex = 5
        Me.cmdPanelBack.Text = "Text Background"
        '
        'cmdGanttBack
        '
        Me.cmdGanttBack.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGanttBack.Location = New System.Drawing.Point(16, 24)
        Me.cmdGanttBack.Name = "cmdGanttBack"
        Me.cmdGanttBack.Size = New System.Drawing.Size(120, 28)
        Me.cmdGanttBack.TabIndex = 4
        Me.cmdGanttBack.Text = "Gantt Background"
        '
        'cmdResetGantt
        '
        Me.cmdResetGantt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetGantt.Location = New System.Drawing.Point(60, 374)
        Me.cmdResetGantt.Name = "cmdResetGantt"
        Me.cmdResetGantt.Size = New System.Drawing.Size(75, 23)
        Me.cmdResetGantt.TabIndex = 13
        Me.cmdResetGantt.Text = "Reset"
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(288, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 23)
        Me.Label1.TabIndex = 26
        Me.Label1.Text = "Mode:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboMode
        '
        Me.cboMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMode.Location = New System.Drawing.Point(328, 16)
        Me.cboMode.Name = "cboMode"
        Me.cboMode.Size = New System.Drawing.Size(104, 21)
        Me.cboMode.Sorted = True
        Me.cboMode.TabIndex = 2
        '
        'cmdResetMode
        '
        Me.cmdResetMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdResetMode.Location = New System.Drawing.Point(188, 374)
        Me.cmdResetMode.Name = "cmdResetMode"
        Me.cmdResetMode.Size = New System.Drawing.Size(75, 23)
        Me.cmdResetMode.TabIndex = 33
        Me.cmdResetMode.Text = "Reset"
        '
        'grpViewing
        '
        Me.grpViewing.Controls.Add(Me.cmdColor20)
        Me.grpViewing.Controls.Add(Me.cmdColor19)
        Me.grpViewing.Controls.Add(Me.lblViewingCount)
        Me.grpViewing.Controls.Add(Me.cmdLeft)
        Me.grpViewing.Controls.Add(Me.cmdRight)
        Me.grpViewing.Controls.Add(Me.cmdColor1)
        Me.grpViewing.Controls.Add(Me.cmdColor2)
        Me.grpViewing.Controls.Add(Me.cmdColor3)
        Me.grpViewing.Controls.Add(Me.cmdColor4)
        Me.grpViewing.Controls.Add(Me.cmdColor11)
        Me.grpViewing.Controls.Add(Me.cmdColor12)
        Me.grpViewing.Controls.Add(Me.cmdColor13)
        Me.grpViewing.Controls.Add(Me.cmdColor14)
        Me.grpViewing.Controls.Add(Me.cmdColor5)
        Me.grpViewing.Controls.Add(Me.cmdColor15)
        Me.grpViewing.Controls.Add(Me.cmdColor10)
        Me.grpViewing.Controls.Add(Me.cmdColor18)
        Me.grpViewing.Controls.Add(Me.cmdColor17)
        Me.grpViewing.Controls.Add(Me.cmdColor9)
        Me.grpViewing.Controls.Add(Me.cmdColor8)
        Me.grpViewing.Controls.Add(Me.cmdColor7)
        Me.grpViewing.Controls.Add(Me.cmdColor16)
        Me.grpViewing.Controls.Add(Me.cmdColor6)
        Me.grpViewing.Controls.Add(Me.cmdResetMode)
        Me.grpViewing.Controls.Add(Me.lblContinuous0)
        Me.grpViewing.Controls.Add(Me.LblContinuous1)
        Me.grpViewing.Controls.Add(Me.lblContinuous2)
        Me.grpViewing.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpViewing.Location = New System.Drawing.Point(168, 96)
        Me.grpViewing.Name = "grpViewing"
        Me.grpViewing.Size = New System.Drawing.Size(280, 407)
        Me.grpViewing.TabIndex = 14
        Me.grpViewing.TabStop = False
        Me.grpViewing.Text = "Discrete - State"
        '
        'cmdColor20
        '
        Me.cmdColor20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor20.Location = New System.Drawing.Point(144, 339)
        Me.cmdColor20.Name = "cmdColor20"
        Me.cmdColor20.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor20.TabIndex = 43
        '
        'cmdColor19
        '
        Me.cmdColor19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor19.Location = New System.Drawing.Point(144, 304)
        Me.cmdColor19.Name = "cmdColor19"
        Me.cmdColor19.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor19.TabIndex = 42
        '
        'lblViewingCount
        '
        Me.lblViewingCount.Location = New System.Drawing.Point(16, 384)
        Me.lblViewingCount.Name = "lblViewingCount"
        Me.lblViewingCount.Size = New System.Drawing.Size(120, 16)
        Me.lblViewingCount.TabIndex = 39
        Me.lblViewingCount.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdLeft
        '
        Me.cmdLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdLeft.Enabled = False
        Me.cmdLeft.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLeft.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdLeft.Location = New System.Drawing.Point(144, 374)
        Me.cmdLeft.Name = "cmdLeft"
        Me.cmdLeft.Size = New System.Drawing.Size(18, 16)
        Me.cmdLeft.TabIndex = 35
        Me.cmdLeft.Text = "<"
        '
        'cmdRight
        '
        Me.cmdRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdRight.Enabled = False
        Me.cmdRight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdRight.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdRight.Location = New System.Drawing.Point(160, 374)
        Me.cmdRight.Name = "cmdRight"
        Me.cmdRight.Size = New System.Drawing.Size(18, 16)
        Me.cmdRight.TabIndex = 36
        Me.cmdRight.Text = ">"
        '
        'cmdColor1
        '
        Me.cmdColor1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdColor1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor1.Location = New System.Drawing.Point(16, 24)
        Me.cmdColor1.Name = "cmdColor1"
        Me.cmdColor1.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor1.TabIndex = 15
        Me.cmdColor1.UseVisualStyleBackColor = False
        '
        'cmdColor2
        '
        Me.cmdColor2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor2.Location = New System.Drawing.Point(16, 59)
        Me.cmdColor2.Name = "cmdColor2"
        Me.cmdColor2.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor2.TabIndex = 16
        '
        'cmdColor3
        '
        Me.cmdColor3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor3.Location = New System.Drawing.Point(16, 94)
        Me.cmdColor3.Name = "cmdColor3"
        Me.cmdColor3.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor3.TabIndex = 17
        '
        'cmdColor4
        '
        Me.cmdColor4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor4.Location = New System.Drawing.Point(16, 129)
        Me.cmdColor4.Name = "cmdColor4"
        Me.cmdColor4.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor4.TabIndex = 18
        '
        'cmdColor11
        '
        Me.cmdColor11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor11.Location = New System.Drawing.Point(144, 24)
        Me.cmdColor11.Name = "cmdColor11"
        Me.cmdColor11.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor11.TabIndex = 25
        '
        'cmdColor12
        '
        Me.cmdColor12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor12.Location = New System.Drawing.Point(144, 59)
        Me.cmdColor12.Name = "cmdColor12"
        Me.cmdColor12.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor12.TabIndex = 26
        '
        'cmdColor13
        '
        Me.cmdColor13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor13.Location = New System.Drawing.Point(144, 94)
        Me.cmdColor13.Name = "cmdColor13"
        Me.cmdColor13.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor13.TabIndex = 27
        '
        'cmdColor14
        '
        Me.cmdColor14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor14.Location = New System.Drawing.Point(144, 129)
        Me.cmdColor14.Name = "cmdColor14"
        Me.cmdColor14.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor14.TabIndex = 28
        '
        'cmdColor5
        '
        Me.cmdColor5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor5.Location = New System.Drawing.Point(16, 164)
        Me.cmdColor5.Name = "cmdColor5"
        Me.cmdColor5.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor5.TabIndex = 19
        '
        'cmdColor15
        '
        Me.cmdColor15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor15.Location = New System.Drawing.Point(143, 164)
        Me.cmdColor15.Name = "cmdColor15"
        Me.cmdColor15.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor15.TabIndex = 29
        '
        'cmdColor10
        '
        Me.cmdColor10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor10.Location = New System.Drawing.Point(16, 339)
        Me.cmdColor10.Name = "cmdColor10"
        Me.cmdColor10.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor10.TabIndex = 24
        '
        'cmdColor18
        '
        Me.cmdColor18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor18.Location = New System.Drawing.Point(144, 269)
        Me.cmdColor18.Name = "cmdColor18"
        Me.cmdColor18.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor18.TabIndex = 32
        '
        'cmdColor17
        '
        Me.cmdColor17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor17.Location = New System.Drawing.Point(144, 234)
        Me.cmdColor17.Name = "cmdColor17"
        Me.cmdColor17.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor17.TabIndex = 31
        '
        'cmdColor9
        '
        Me.cmdColor9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor9.Location = New System.Drawing.Point(16, 304)
        Me.cmdColor9.Name = "cmdColor9"
        Me.cmdColor9.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor9.TabIndex = 23
        '
        'cmdColor8
        '
        Me.cmdColor8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor8.Location = New System.Drawing.Point(16, 269)
        Me.cmdColor8.Name = "cmdColor8"
        Me.cmdColor8.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor8.TabIndex = 22
        '
        'cmdColor7
        '
        Me.cmdColor7.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor7.Location = New System.Drawing.Point(16, 234)
        Me.cmdColor7.Name = "cmdColor7"
        Me.cmdColor7.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor7.TabIndex = 21
        '
        'cmdColor16
        '
        Me.cmdColor16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor16.Location = New System.Drawing.Point(144, 199)
        Me.cmdColor16.Name = "cmdColor16"
        Me.cmdColor16.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor16.TabIndex = 30
        '
        'cmdColor6
        '
        Me.cmdColor6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdColor6.Location = New System.Drawing.Point(16, 199)
        Me.cmdColor6.Name = "cmdColor6"
        Me.cmdColor6.Size = New System.Drawing.Size(120, 28)
        Me.cmdColor6.TabIndex = 20
        '
        'lblContinuous0
        '
        Me.lblContinuous0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblContinuous0.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContinuous0.Location = New System.Drawing.Point(16, 94)
        Me.lblContinuous0.Name = "lblContinuous0"
        Me.lblContinuous0.Size = New System.Drawing.Size(248, 28)
        Me.lblContinuous0.TabIndex = 38
        Me.lblContinuous0.Visible = False
        '
        'LblContinuous1
        '
        Me.LblContinuous1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblContinuous1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblContinuous1.Location = New System.Drawing.Point(16, 129)
        Me.LblContinuous1.Name = "LblContinuous1"
        Me.LblContinuous1.Size = New System.Drawing.Size(248, 28)
        Me.LblContinuous1.TabIndex = 41
        Me.LblContinuous1.Visible = False
        '
        'lblContinuous2
        '
        Me.lblContinuous2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblContinuous2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContinuous2.Location = New System.Drawing.Point(16, 164)
        Me.lblContinuous2.Name = "lblContinuous2"
        Me.lblContinuous2.Size = New System.Drawing.Size(248, 28)
        Me.lblContinuous2.TabIndex = 40
        Me.lblContinuous2.Visible = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 23)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Color Scheme:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboColorScheme
        '
        Me.cboColorScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorScheme.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColorScheme.Location = New System.Drawing.Point(88, 16)
        Me.cboColorScheme.Name = "cboColorScheme"
        Me.cboColorScheme.Size = New System.Drawing.Size(192, 21)
        Me.cboColorScheme.Sorted = True
        Me.cboColorScheme.TabIndex = 1
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile})
        '
        'mnuFile
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuClose, Me.MenuItem2, Me.mnuSave, Me.mnuSaveAs, Me.MenuItem3, Me.mnuDelete, Me.MenuItem4, Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNew, 0)
        Me.mnuNew.Index = 0
        Me.mnuNew.OwnerDraw = True
        Me.mnuNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuNew.Text = "&New..."
        '
        'mnuOpen
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpen, 1)
        Me.mnuOpen.Index = 1
        Me.mnuOpen.OwnerDraw = True
        Me.mnuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuClose
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuClose, -1)
        Me.mnuClose.Index = 2
        Me.mnuClose.OwnerDraw = True
        Me.mnuClose.Text = "&Close Color Scheme"
        '
        'MenuItem2
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem2, -1)
        Me.MenuItem2.Index = 3
        Me.MenuItem2.OwnerDraw = True
        Me.MenuItem2.Text = "-"
        '
        'mnuSave
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSave, -1)
        Me.mnuSave.Index = 4
        Me.mnuSave.OwnerDraw = True
        Me.mnuSave.Shortcut = System.Windows.Forms.Shortcut.CtrlS
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSaveAs, -1)
        Me.mnuSaveAs.Index = 5
        Me.mnuSaveAs.OwnerDraw = True
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'MenuItem3
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem3, -1)
        Me.MenuItem3.Index = 6
        Me.MenuItem3.OwnerDraw = True
        Me.MenuItem3.Text = "-"
        '
        'mnuDelete
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDelete, -1)
        Me.mnuDelete.Index = 7
        Me.mnuDelete.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDelMode, Me.mnuDelModeEntries})
        Me.mnuDelete.OwnerDraw = True
        Me.mnuDelete.Text = "&Delete"
        '
        'mnuDelMode
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDelMode, -1)
        Me.mnuDelMode.Index = 0
        Me.mnuDelMode.OwnerDraw = True
        Me.mnuDelMode.Text = "&Modes"
        '
        'mnuDelModeEntries
        '
        Me.mnuDelModeEntries.Enabled = False
        Me.mnuImageProvider.SetImageIndex(Me.mnuDelModeEntries, -1)
        Me.mnuDelModeEntries.Index = 1
        Me.mnuDelModeEntries.OwnerDraw = True
        Me.mnuDelModeEntries.Text = "Mode &Entries"
        '
        'MenuItem4
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 8
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "-"
        '
        'mnuExit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuExit, -1)
        Me.mnuExit.Index = 9
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        Me.mnuExit.Text = "E&xit"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(8, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Filename:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFilename
        '
        Me.txtFilename.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilename.Location = New System.Drawing.Point(88, 48)
        Me.txtFilename.Name = "txtFilename"
        Me.txtFilename.ReadOnly = True
        Me.txtFilename.Size = New System.Drawing.Size(344, 21)
        Me.txtFilename.TabIndex = 38
        Me.txtFilename.TabStop = False
        '
        'cmdOK
        '
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(213, 509)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 34
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(293, 509)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 35
        Me.cmdCancel.Text = "Cancel"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.cboColorScheme)
        Me.GroupBox3.Controls.Add(Me.txtFilename)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cboMode)
        Me.GroupBox3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(440, 80)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdApply.Location = New System.Drawing.Point(373, 509)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 23)
        Me.cmdApply.TabIndex = 36
        Me.cmdApply.Text = "Apply"
        '
        'imgColorScheme
        '
        Me.imgColorScheme.ImageStream = CType(resources.GetObject("imgColorScheme.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgColorScheme.TransparentColor = System.Drawing.Color.Transparent
        Me.imgColorScheme.Images.SetKeyName(0, "")
        Me.imgColorScheme.Images.SetKeyName(1, "")
        Me.imgColorScheme.Images.SetKeyName(2, "")
        '
        'mnuImageProvider
        '
        Me.mnuImageProvider.ImageList = Me.imgColorScheme
        '
        'mnuDeleteEntry
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDeleteEntry, 2)
        Me.mnuDeleteEntry.Index = 0
        Me.mnuDeleteEntry.OwnerDraw = True
        Me.mnuDeleteEntry.Text = "&Delete"
        '
        'mnuCmdMenu
        '
        Me.mnuCmdMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuDeleteEntry})
        '
        'APColorSchemeEditor
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(458, 537)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.grpViewing)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Menu = Me.MainMenu1
        Me.Name = "APColorSchemeEditor"
        Me.Text = "Color Scheme Editor"
        Me.GroupBox2.ResumeLayout(False)
        Me.grpViewing.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
