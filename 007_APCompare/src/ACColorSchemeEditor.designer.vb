<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACColorSchemeEditor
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

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents cboColorScheme As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents mnuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdReadErrorFore As System.Windows.Forms.Button
    Friend WithEvents cmdReadErrorBack As System.Windows.Forms.Button
    Friend WithEvents lblReadError As System.Windows.Forms.Label
    Friend WithEvents cmdNoFileFore As System.Windows.Forms.Button
    Friend WithEvents cmdNoFileBack As System.Windows.Forms.Button
    Friend WithEvents lblFileNotExist As System.Windows.Forms.Label
    Friend WithEvents cmdDirCanvasBack As System.Windows.Forms.Button
    Friend WithEvents lblDirectoryBack As System.Windows.Forms.Label
    Friend WithEvents cmdFileSameFore As System.Windows.Forms.Button
    Friend WithEvents cmdDiffLFore As System.Windows.Forms.Button
    Friend WithEvents cmdDiffRFore As System.Windows.Forms.Button
    Friend WithEvents cmdCantFore As System.Windows.Forms.Button
    Friend WithEvents cmdCantBack As System.Windows.Forms.Button
    Friend WithEvents lblCantDiff As System.Windows.Forms.Label
    Friend WithEvents cmdFileSameBack As System.Windows.Forms.Button
    Friend WithEvents cmdDiffLBack As System.Windows.Forms.Button
    Friend WithEvents cmdDiffRBack As System.Windows.Forms.Button
    Friend WithEvents lblFileDiffR As System.Windows.Forms.Label
    Friend WithEvents lblFileDiffL As System.Windows.Forms.Label
    Friend WithEvents lblFileSame As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdGridLine As System.Windows.Forms.Button
    Friend WithEvents lblGridLines As System.Windows.Forms.Label
    Friend WithEvents cmdLUnchangedBack As System.Windows.Forms.Button
    Friend WithEvents cmdRUnchangedBack As System.Windows.Forms.Button
    Friend WithEvents cmdLChangedBack As System.Windows.Forms.Button
    Friend WithEvents cmdRChangedBack As System.Windows.Forms.Button
    Friend WithEvents cmdLNoExistBack As System.Windows.Forms.Button
    Friend WithEvents cmdRNoExistBack As System.Windows.Forms.Button
    Friend WithEvents lblNoRight As System.Windows.Forms.Label
    Friend WithEvents lblNoLeft As System.Windows.Forms.Label
    Friend WithEvents lblRChanged As System.Windows.Forms.Label
    Friend WithEvents lblLChanged As System.Windows.Forms.Label
    Friend WithEvents lblRUnchanged As System.Windows.Forms.Label
    Friend WithEvents lblLUnchanged As System.Windows.Forms.Label
    Friend WithEvents cmdLUnchangedFore As System.Windows.Forms.Button
    Friend WithEvents cmdRUnchangedFore As System.Windows.Forms.Button
    Friend WithEvents cmdLChangedFore As System.Windows.Forms.Button
    Friend WithEvents cmdRChangedFore As System.Windows.Forms.Button
    Friend WithEvents cmdCanvasBack As System.Windows.Forms.Button
    Friend WithEvents lblCanvas As System.Windows.Forms.Label
    Friend WithEvents cmdDiffPreview As System.Windows.Forms.Button
    Friend WithEvents lblDiffPreview As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLColFore As System.Windows.Forms.Button
    Friend WithEvents cmdRColFore As System.Windows.Forms.Button
    Friend WithEvents cmdLOnlyColFore As System.Windows.Forms.Button
    Friend WithEvents cmdROnlyColFore As System.Windows.Forms.Button
    Friend WithEvents cmdROnlyColBack As System.Windows.Forms.Button
    Friend WithEvents lblROnly As System.Windows.Forms.Label
    Friend WithEvents cmdLColBack As System.Windows.Forms.Button
    Friend WithEvents cmdRColBack As System.Windows.Forms.Button
    Friend WithEvents cmdLOnlyColBack As System.Windows.Forms.Button
    Friend WithEvents lblLOnly As System.Windows.Forms.Label
    Friend WithEvents lblRColumn As System.Windows.Forms.Label
    Friend WithEvents lblLColumn As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents picCanvas As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLTColor As System.Windows.Forms.Button
    Friend WithEvents cmdGTColor As System.Windows.Forms.Button
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents numPercent As System.Windows.Forms.NumericUpDown
    Friend WithEvents cmdUndo As System.Windows.Forms.Button
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents chkContinuous As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdAdd As System.Windows.Forms.Button
    Friend WithEvents cmdRemove As System.Windows.Forms.Button
    Friend WithEvents lstThresholds As System.Windows.Forms.ListBox
    Friend WithEvents cmdRestore As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdApply As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents cmdMColFore As System.Windows.Forms.Button
    Friend WithEvents cmdMColBack As System.Windows.Forms.Button
    Friend WithEvents lblMColumn As System.Windows.Forms.Label
    Friend WithEvents pnlDirPreviewFrame As System.Windows.Forms.Panel
    Friend WithEvents pnlStnFilePreviewFrame As System.Windows.Forms.Panel
    Friend WithEvents pnlStnFilePreview As System.Windows.Forms.Panel
    Friend WithEvents pnlDirPreview As System.Windows.Forms.Panel
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents ToolBarButton3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cmdCombined1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSideXSide1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdNormalDiff1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdAmplifiedDiff1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents chkSingleHeader1 As System.Windows.Forms.CheckBox
    Friend WithEvents pnlRepFilePreviewFrame As System.Windows.Forms.Panel
    Friend WithEvents pnlRepFilePreview As System.Windows.Forms.Panel
    Friend WithEvents mnuCloseColorScheme As System.Windows.Forms.MenuItem

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ACColorSchemeEditor))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuNew = New System.Windows.Forms.MenuItem()
        Me.mnuOpen = New System.Windows.Forms.MenuItem()
        Me.mnuCloseColorScheme = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.cboColorScheme = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdGridLine = New System.Windows.Forms.Button()
        Me.lblGridLines = New System.Windows.Forms.Label()
        Me.cmdLUnchangedBack = New System.Windows.Forms.Button()
        Me.cmdRUnchangedBack = New System.Windows.Forms.Button()
        Me.cmdLChangedBack = New System.Windows.Forms.Button()
        Me.cmdRChangedBack = New System.Windows.Forms.Button()
        Me.cmdLNoExistBack = New System.Windows.Forms.Button()
        Me.cmdRNoExistBack = New System.Windows.Forms.Button()
        Me.lblNoRight = New System.Windows.Forms.Label()
        Me.lblNoLeft = New System.Windows.Forms.Label()
        Me.lblRChanged = New System.Windows.Forms.Label()
        Me.lblLChanged = New System.Windows.Forms.Label()
        Me.lblRUnchanged = New System.Windows.Forms.Label()
        Me.lblLUnchanged = New System.Windows.Forms.Label()
        Me.cmdLUnchangedFore = New System.Windows.Forms.Button()
        Me.cmdRUnchangedFore = New System.Windows.Forms.Button()
        Me.cmdLChangedFore = New System.Windows.Forms.Button()
        Me.cmdRChangedFore = New System.Windows.Forms.Button()
        Me.cmdCanvasBack = New System.Windows.Forms.Button()
        Me.lblCanvas = New System.Windows.Forms.Label()
        Me.cmdDiffPreview = New System.Windows.Forms.Button()
        Me.lblDiffPreview = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmdLColFore = New System.Windows.Forms.Button()
        Me.cmdRColFore = New System.Windows.Forms.Button()
        Me.cmdLOnlyColFore = New System.Windows.Forms.Button()
        Me.cmdROnlyColFore = New System.Windows.Forms.Button()
        Me.cmdROnlyColBack = New System.Windows.Forms.Button()
        Me.lblROnly = New System.Windows.Forms.Label()
        Me.cmdLColBack = New System.Windows.Forms.Button()
        Me.cmdRColBack = New System.Windows.Forms.Button()
        Me.cmdLOnlyColBack = New System.Windows.Forms.Button()
        Me.lblLOnly = New System.Windows.Forms.Label()
        Me.lblRColumn = New System.Windows.Forms.Label()
        Me.lblLColumn = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblMColumn = New System.Windows.Forms.Label()
        Me.cmdMColBack = New System.Windows.Forms.Button()
        Me.cmdMColFore = New System.Windows.Forms.Button()
        Me.pnlStnFilePreviewFrame = New System.Windows.Forms.Panel()
        Me.pnlStnFilePreview = New System.Windows.Forms.Panel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.picCanvas = New System.Windows.Forms.PictureBox()
        Me.pnlRepFilePreviewFrame = New System.Windows.Forms.Panel()
        Me.pnlRepFilePreview = New System.Windows.Forms.Panel()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.cmdLTColor = New System.Windows.Forms.Button()
        Me.cmdGTColor = New System.Windows.Forms.Button()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.numPercent = New System.Windows.Forms.NumericUpDown()
        Me.cmdUndo = New System.Windows.Forms.Button()
        Me.cmdUpdate = New System.Windows.Forms.Button()
        Me.chkContinuous = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdAdd = New System.Windows.Forms.Button()
        Me.cmdRemove = New System.Windows.Forms.Button()
        Me.lstThresholds = New System.Windows.Forms.ListBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlDirPreviewFrame = New System.Windows.Forms.Panel()
        Me.pnlDirPreview = New System.Windows.Forms.Panel()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.cmdReadErrorFore = New System.Windows.Forms.Button()
        Me.cmdReadErrorBack = New System.Windows.Forms.Button()
        Me.lblReadError = New System.Windows.Forms.Label()
        Me.cmdNoFileFore = New System.Windows.Forms.Button()
        Me.cmdNoFileBack = New System.Windows.Forms.Button()
        Me.lblFileNotExist = New System.Windows.Forms.Label()
        Me.cmdDirCanvasBack = New System.Windows.Forms.Button()
        Me.lblDirectoryBack = New System.Windows.Forms.Label()
        Me.cmdFileSameFore = New System.Windows.Forms.Button()
        Me.cmdDiffLFore = New System.Windows.Forms.Button()
        Me.cmdDiffRFore = New System.Windows.Forms.Button()
        Me.cmdCantFore = New System.Windows.Forms.Button()
        Me.cmdCantBack = New System.Windows.Forms.Button()
        Me.lblCantDiff = New System.Windows.Forms.Label()
        Me.cmdFileSameBack = New System.Windows.Forms.Button()
        Me.cmdDiffLBack = New System.Windows.Forms.Button()
        Me.cmdDiffRBack = New System.Windows.Forms.Button()
        Me.lblFileDiffR = New System.Windows.Forms.Label()
        Me.lblFileDiffL = New System.Windows.Forms.Label()
        Me.lblFileSame = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkSingleHeader1 = New System.Windows.Forms.CheckBox()
        Me.ToolBar1 = New System.Windows.Forms.ToolBar()
        Me.cmdCombined1 = New System.Windows.Forms.ToolBarButton()
        Me.cmdSideXSide1 = New System.Windows.Forms.ToolBarButton()
        Me.ToolBarButton3 = New System.Windows.Forms.ToolBarButton()
        Me.cmdNormalDiff1 = New System.Windows.Forms.ToolBarButton()
        Me.cmdAmplifiedDiff1 = New System.Windows.Forms.ToolBarButton()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdRestore = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdApply = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.pnlStnFilePreviewFrame.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlRepFilePreviewFrame.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.numPercent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        Me.pnlDirPreviewFrame.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile})
        '
        'mnuFile
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuFile, -1)
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuCloseColorScheme, Me.MenuItem2, Me.mnuSave, Me.mnuSaveAs, Me.MenuItem4, Me.mnuExit})
        Me.mnuFile.OwnerDraw = True
        Me.mnuFile.Text = "&File"
        '
        'mnuNew
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuNew, -1)
        Me.mnuNew.Index = 0
        Me.mnuNew.OwnerDraw = True
        Me.mnuNew.Shortcut = System.Windows.Forms.Shortcut.CtrlN
        Me.mnuNew.Text = "&New"
        '
        'mnuOpen
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuOpen, -1)
        Me.mnuOpen.Index = 1
        Me.mnuOpen.OwnerDraw = True
        Me.mnuOpen.Shortcut = System.Windows.Forms.Shortcut.CtrlO
        Me.mnuOpen.Text = "&Open"
        '
        'mnuCloseColorScheme
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuCloseColorScheme, -1)
        Me.mnuCloseColorScheme.Index = 2
        Me.mnuCloseColorScheme.OwnerDraw = True
        Me.mnuCloseColorScheme.Text = "&Close"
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
        Me.mnuSaveAs.Text = "Save &As"
        '
        'MenuItem4
        '
        Me.mnuImageProvider.SetImageIndex(Me.MenuItem4, -1)
        Me.MenuItem4.Index = 6
        Me.MenuItem4.OwnerDraw = True
        Me.MenuItem4.Text = "-"
        '
        'mnuExit
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuExit, -1)
        Me.mnuExit.Index = 7
        Me.mnuExit.OwnerDraw = True
        Me.mnuExit.Shortcut = System.Windows.Forms.Shortcut.CtrlQ
        Me.mnuExit.Text = "E&xit"
        '
        'cboColorScheme
        '
        Me.cboColorScheme.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColorScheme.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboColorScheme.Location = New System.Drawing.Point(84, 4)
        Me.cboColorScheme.Name = "cboColorScheme"
        Me.cboColorScheme.Size = New System.Drawing.Size(200, 21)
        Me.cboColorScheme.Sorted = True
        Me.cboColorScheme.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(4, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 23)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Color Scheme:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Location = New System.Drawing.Point(4, 32)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(712, 464)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GroupBox3)
        Me.TabPage2.Controls.Add(Me.GroupBox2)
        Me.TabPage2.Controls.Add(Me.pnlStnFilePreviewFrame)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(704, 438)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "File Compare"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.cmdGridLine)
        Me.GroupBox3.Controls.Add(Me.lblGridLines)
        Me.GroupBox3.Controls.Add(Me.cmdLUnchangedBack)
        Me.GroupBox3.Controls.Add(Me.cmdRUnchangedBack)
        Me.GroupBox3.Controls.Add(Me.cmdLChangedBack)
        Me.GroupBox3.Controls.Add(Me.cmdRChangedBack)
        Me.GroupBox3.Controls.Add(Me.cmdLNoExistBack)
        Me.GroupBox3.Controls.Add(Me.cmdRNoExistBack)
        Me.GroupBox3.Controls.Add(Me.lblNoRight)
        Me.GroupBox3.Controls.Add(Me.lblNoLeft)
        Me.GroupBox3.Controls.Add(Me.lblRChanged)
        Me.GroupBox3.Controls.Add(Me.lblLChanged)
        Me.GroupBox3.Controls.Add(Me.lblRUnchanged)
        Me.GroupBox3.Controls.Add(Me.lblLUnchanged)
        Me.GroupBox3.Controls.Add(Me.cmdLUnchangedFore)
        Me.GroupBox3.Controls.Add(Me.cmdRUnchangedFore)
        Me.GroupBox3.Controls.Add(Me.cmdLChangedFore)
        Me.GroupBox3.Controls.Add(Me.cmdRChangedFore)
        Me.GroupBox3.Controls.Add(Me.cmdCanvasBack)
        Me.GroupBox3.Controls.Add(Me.lblCanvas)
        Me.GroupBox3.Controls.Add(Me.cmdDiffPreview)
        Me.GroupBox3.Controls.Add(Me.lblDiffPreview)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 176)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(192, 256)
        Me.GroupBox3.TabIndex = 1
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Cell Data Colors"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(120, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 23)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "Back   Text"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'cmdGridLine
        '
        Me.cmdGridLine.Location = New System.Drawing.Point(120, 176)
        Me.cmdGridLine.Name = "cmdGridLine"
        Me.cmdGridLine.Size = New System.Drawing.Size(32, 23)
        Me.cmdGridLine.TabIndex = 10
        '
        'lblGridLines
        '
        Me.lblGridLines.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblGridLines.Location = New System.Drawing.Point(8, 176)
        Me.lblGridLines.Name = "lblGridLines"
        Me.lblGridLines.Size = New System.Drawing.Size(104, 23)
        Me.lblGridLines.TabIndex = 22
        Me.lblGridLines.Text = "Grid Lines"
        Me.lblGridLines.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdLUnchangedBack
        '
        Me.cmdLUnchangedBack.Location = New System.Drawing.Point(120, 32)
        Me.cmdLUnchangedBack.Name = "cmdLUnchangedBack"
        Me.cmdLUnchangedBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdLUnchangedBack.TabIndex = 0
        '
        'cmdRUnchangedBack
        '
        Me.cmdRUnchangedBack.Location = New System.Drawing.Point(120, 56)
        Me.cmdRUnchangedBack.Name = "cmdRUnchangedBack"
        Me.cmdRUnchangedBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdRUnchangedBack.TabIndex = 2
        '
        'cmdLChangedBack
        '
        Me.cmdLChangedBack.Location = New System.Drawing.Point(120, 80)
        Me.cmdLChangedBack.Name = "cmdLChangedBack"
        Me.cmdLChangedBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdLChangedBack.TabIndex = 4
        '
        'cmdRChangedBack
        '
        Me.cmdRChangedBack.Location = New System.Drawing.Point(120, 104)
        Me.cmdRChangedBack.Name = "cmdRChangedBack"
        Me.cmdRChangedBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdRChangedBack.TabIndex = 6
        '
        'cmdLNoExistBack
        '
        Me.cmdLNoExistBack.Location = New System.Drawing.Point(120, 128)
        Me.cmdLNoExistBack.Name = "cmdLNoExistBack"
        Me.cmdLNoExistBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdLNoExistBack.TabIndex = 8
        '
        'cmdRNoExistBack
        '
        Me.cmdRNoExistBack.Location = New System.Drawing.Point(120, 152)
        Me.cmdRNoExistBack.Name = "cmdRNoExistBack"
        Me.cmdRNoExistBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdRNoExistBack.TabIndex = 9
        '
        'lblNoRight
        '
        Me.lblNoRight.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNoRight.Location = New System.Drawing.Point(8, 152)
        Me.lblNoRight.Name = "lblNoRight"
        Me.lblNoRight.Size = New System.Drawing.Size(104, 23)
        Me.lblNoRight.TabIndex = 16
        Me.lblNoRight.Text = "Right Doesn't Exist"
        Me.lblNoRight.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblNoLeft
        '
        Me.lblNoLeft.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNoLeft.Location = New System.Drawing.Point(8, 128)
        Me.lblNoLeft.Name = "lblNoLeft"
        Me.lblNoLeft.Size = New System.Drawing.Size(104, 23)
        Me.lblNoLeft.TabIndex = 15
        Me.lblNoLeft.Text = "Left Doesn't Exist"
        Me.lblNoLeft.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRChanged
        '
        Me.lblRChanged.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRChanged.Location = New System.Drawing.Point(8, 104)
        Me.lblRChanged.Name = "lblRChanged"
        Me.lblRChanged.Size = New System.Drawing.Size(104, 23)
        Me.lblRChanged.TabIndex = 3
        Me.lblRChanged.Text = "Right Changed"
        Me.lblRChanged.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLChanged
        '
        Me.lblLChanged.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLChanged.Location = New System.Drawing.Point(8, 80)
        Me.lblLChanged.Name = "lblLChanged"
        Me.lblLChanged.Size = New System.Drawing.Size(104, 23)
        Me.lblLChanged.TabIndex = 2
        Me.lblLChanged.Text = "Left Changed"
        Me.lblLChanged.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRUnchanged
        '
        Me.lblRUnchanged.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRUnchanged.Location = New System.Drawing.Point(8, 56)
        Me.lblRUnchanged.Name = "lblRUnchanged"
        Me.lblRUnchanged.Size = New System.Drawing.Size(104, 23)
        Me.lblRUnchanged.TabIndex = 1
        Me.lblRUnchanged.Text = "Right Unchanged"
        Me.lblRUnchanged.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLUnchanged
        '
        Me.lblLUnchanged.BackColor = System.Drawing.SystemColors.Control
        Me.lblLUnchanged.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLUnchanged.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblLUnchanged.Location = New System.Drawing.Point(8, 32)
        Me.lblLUnchanged.Name = "lblLUnchanged"
        Me.lblLUnchanged.Size = New System.Drawing.Size(104, 23)
        Me.lblLUnchanged.TabIndex = 0
        Me.lblLUnchanged.Text = "Left Unchanged"
        Me.lblLUnchanged.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdLUnchangedFore
        '
        Me.cmdLUnchangedFore.Location = New System.Drawing.Point(152, 32)
        Me.cmdLUnchangedFore.Name = "cmdLUnchangedFore"
        Me.cmdLUnchangedFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdLUnchangedFore.TabIndex = 1
        '
        'cmdRUnchangedFore
        '
        Me.cmdRUnchangedFore.Location = New System.Drawing.Point(152, 56)
        Me.cmdRUnchangedFore.Name = "cmdRUnchangedFore"
        Me.cmdRUnchangedFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdRUnchangedFore.TabIndex = 3
        '
        'cmdLChangedFore
        '
        Me.cmdLChangedFore.Location = New System.Drawing.Point(152, 80)
        Me.cmdLChangedFore.Name = "cmdLChangedFore"
        Me.cmdLChangedFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdLChangedFore.TabIndex = 5
        '
        'cmdRChangedFore
        '
        Me.cmdRChangedFore.Location = New System.Drawing.Point(152, 104)
        Me.cmdRChangedFore.Name = "cmdRChangedFore"
        Me.cmdRChangedFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdRChangedFore.TabIndex = 7
        '
        'cmdCanvasBack
        '
        Me.cmdCanvasBack.Location = New System.Drawing.Point(120, 224)
        Me.cmdCanvasBack.Name = "cmdCanvasBack"
        Me.cmdCanvasBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdCanvasBack.TabIndex = 12
        '
        'lblCanvas
        '
        Me.lblCanvas.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCanvas.Location = New System.Drawing.Point(8, 224)
        Me.lblCanvas.Name = "lblCanvas"
        Me.lblCanvas.Size = New System.Drawing.Size(104, 23)
        Me.lblCanvas.TabIndex = 20
        Me.lblCanvas.Text = "Default Background"
        Me.lblCanvas.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdDiffPreview
        '
        Me.cmdDiffPreview.Location = New System.Drawing.Point(120, 200)
        Me.cmdDiffPreview.Name = "cmdDiffPreview"
        Me.cmdDiffPreview.Size = New System.Drawing.Size(32, 23)
        Me.cmdDiffPreview.TabIndex = 11
        '
        'lblDiffPreview
        '
        Me.lblDiffPreview.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDiffPreview.Location = New System.Drawing.Point(8, 200)
        Me.lblDiffPreview.Name = "lblDiffPreview"
        Me.lblDiffPreview.Size = New System.Drawing.Size(104, 23)
        Me.lblDiffPreview.TabIndex = 22
        Me.lblDiffPreview.Text = "Difference Preview"
        Me.lblDiffPreview.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmdLColFore)
        Me.GroupBox2.Controls.Add(Me.cmdRColFore)
        Me.GroupBox2.Controls.Add(Me.cmdLOnlyColFore)
        Me.GroupBox2.Controls.Add(Me.cmdROnlyColFore)
        Me.GroupBox2.Controls.Add(Me.cmdROnlyColBack)
        Me.GroupBox2.Controls.Add(Me.lblROnly)
        Me.GroupBox2.Controls.Add(Me.cmdLColBack)
        Me.GroupBox2.Controls.Add(Me.cmdRColBack)
        Me.GroupBox2.Controls.Add(Me.cmdLOnlyColBack)
        Me.GroupBox2.Controls.Add(Me.lblLOnly)
        Me.GroupBox2.Controls.Add(Me.lblRColumn)
        Me.GroupBox2.Controls.Add(Me.lblLColumn)
        Me.GroupBox2.Controls.Add(Me.Label9)
        Me.GroupBox2.Controls.Add(Me.lblMColumn)
        Me.GroupBox2.Controls.Add(Me.cmdMColBack)
        Me.GroupBox2.Controls.Add(Me.cmdMColFore)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(192, 160)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Header Colors"
        '
        'cmdLColFore
        '
        Me.cmdLColFore.Location = New System.Drawing.Point(152, 56)
        Me.cmdLColFore.Name = "cmdLColFore"
        Me.cmdLColFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdLColFore.TabIndex = 3
        '
        'cmdRColFore
        '
        Me.cmdRColFore.Location = New System.Drawing.Point(152, 80)
        Me.cmdRColFore.Name = "cmdRColFore"
        Me.cmdRColFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdRColFore.TabIndex = 5
        '
        'cmdLOnlyColFore
        '
        Me.cmdLOnlyColFore.Location = New System.Drawing.Point(152, 104)
        Me.cmdLOnlyColFore.Name = "cmdLOnlyColFore"
        Me.cmdLOnlyColFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdLOnlyColFore.TabIndex = 7
        '
        'cmdROnlyColFore
        '
        Me.cmdROnlyColFore.Location = New System.Drawing.Point(152, 128)
        Me.cmdROnlyColFore.Name = "cmdROnlyColFore"
        Me.cmdROnlyColFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdROnlyColFore.TabIndex = 9
        '
        'cmdROnlyColBack
        '
        Me.cmdROnlyColBack.Location = New System.Drawing.Point(120, 128)
        Me.cmdROnlyColBack.Name = "cmdROnlyColBack"
        Me.cmdROnlyColBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdROnlyColBack.TabIndex = 8
        '
        'lblROnly
        '
        Me.lblROnly.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblROnly.Location = New System.Drawing.Point(8, 128)
        Me.lblROnly.Name = "lblROnly"
        Me.lblROnly.Size = New System.Drawing.Size(104, 23)
        Me.lblROnly.TabIndex = 21
        Me.lblROnly.Text = "Right Only Column"
        Me.lblROnly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdLColBack
        '
        Me.cmdLColBack.Location = New System.Drawing.Point(120, 56)
        Me.cmdLColBack.Name = "cmdLColBack"
        Me.cmdLColBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdLColBack.TabIndex = 2
        '
        'cmdRColBack
        '
        Me.cmdRColBack.Location = New System.Drawing.Point(120, 80)
        Me.cmdRColBack.Name = "cmdRColBack"
        Me.cmdRColBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdRColBack.TabIndex = 4
        '
        'cmdLOnlyColBack
        '
        Me.cmdLOnlyColBack.Location = New System.Drawing.Point(120, 104)
        Me.cmdLOnlyColBack.Name = "cmdLOnlyColBack"
        Me.cmdLOnlyColBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdLOnlyColBack.TabIndex = 6
        '
        'lblLOnly
        '
        Me.lblLOnly.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLOnly.Location = New System.Drawing.Point(8, 104)
        Me.lblLOnly.Name = "lblLOnly"
        Me.lblLOnly.Size = New System.Drawing.Size(104, 23)
        Me.lblLOnly.TabIndex = 16
        Me.lblLOnly.Text = "Left Only Column"
        Me.lblLOnly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRColumn
        '
        Me.lblRColumn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRColumn.Location = New System.Drawing.Point(8, 80)
        Me.lblRColumn.Name = "lblRColumn"
        Me.lblRColumn.Size = New System.Drawing.Size(104, 23)
        Me.lblRColumn.TabIndex = 15
        Me.lblRColumn.Text = "Right Column"
        Me.lblRColumn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLColumn
        '
        Me.lblLColumn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLColumn.Location = New System.Drawing.Point(8, 56)
        Me.lblLColumn.Name = "lblLColumn"
        Me.lblLColumn.Size = New System.Drawing.Size(104, 23)
        Me.lblLColumn.TabIndex = 14
        Me.lblLColumn.Text = "Left Column"
        Me.lblLColumn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(120, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(64, 23)
        Me.Label9.TabIndex = 17
        Me.Label9.Text = "Back   Text"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'lblMColumn
        '
        Me.lblMColumn.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMColumn.Location = New System.Drawing.Point(8, 32)
        Me.lblMColumn.Name = "lblMColumn"
        Me.lblMColumn.Size = New System.Drawing.Size(104, 23)
        Me.lblMColumn.TabIndex = 24
        Me.lblMColumn.Text = "Single Column"
        Me.lblMColumn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdMColBack
        '
        Me.cmdMColBack.Location = New System.Drawing.Point(120, 32)
        Me.cmdMColBack.Name = "cmdMColBack"
        Me.cmdMColBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdMColBack.TabIndex = 0
        '
        'cmdMColFore
        '
        Me.cmdMColFore.Location = New System.Drawing.Point(152, 32)
        Me.cmdMColFore.Name = "cmdMColFore"
        Me.cmdMColFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdMColFore.TabIndex = 1
        '
        'pnlStnFilePreviewFrame
        '
        Me.pnlStnFilePreviewFrame.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStnFilePreviewFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStnFilePreviewFrame.Controls.Add(Me.pnlStnFilePreview)
        Me.pnlStnFilePreviewFrame.Location = New System.Drawing.Point(208, 3)
        Me.pnlStnFilePreviewFrame.Name = "pnlStnFilePreviewFrame"
        Me.pnlStnFilePreviewFrame.Size = New System.Drawing.Size(492, 429)
        Me.pnlStnFilePreviewFrame.TabIndex = 17
        '
        'pnlStnFilePreview
        '
        Me.pnlStnFilePreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlStnFilePreview.Location = New System.Drawing.Point(4, 4)
        Me.pnlStnFilePreview.Name = "pnlStnFilePreview"
        Me.pnlStnFilePreview.Size = New System.Drawing.Size(480, 420)
        Me.pnlStnFilePreview.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.picCanvas)
        Me.TabPage3.Controls.Add(Me.pnlRepFilePreviewFrame)
        Me.TabPage3.Controls.Add(Me.GroupBox5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(704, 438)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Numeric Thresholds"
        '
        'picCanvas
        '
        Me.picCanvas.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.picCanvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picCanvas.Location = New System.Drawing.Point(8, 4)
        Me.picCanvas.Name = "picCanvas"
        Me.picCanvas.Size = New System.Drawing.Size(688, 92)
        Me.picCanvas.TabIndex = 42
        Me.picCanvas.TabStop = False
        '
        'pnlRepFilePreviewFrame
        '
        Me.pnlRepFilePreviewFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlRepFilePreviewFrame.Controls.Add(Me.pnlRepFilePreview)
        Me.pnlRepFilePreviewFrame.Location = New System.Drawing.Point(236, 100)
        Me.pnlRepFilePreviewFrame.Name = "pnlRepFilePreviewFrame"
        Me.pnlRepFilePreviewFrame.Size = New System.Drawing.Size(460, 332)
        Me.pnlRepFilePreviewFrame.TabIndex = 41
        '
        'pnlRepFilePreview
        '
        Me.pnlRepFilePreview.Location = New System.Drawing.Point(4, 4)
        Me.pnlRepFilePreview.Name = "pnlRepFilePreview"
        Me.pnlRepFilePreview.Size = New System.Drawing.Size(448, 320)
        Me.pnlRepFilePreview.TabIndex = 0
        '
        'GroupBox5
        '
        Me.GroupBox5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.GroupBox5.Controls.Add(Me.cmdLTColor)
        Me.GroupBox5.Controls.Add(Me.cmdGTColor)
        Me.GroupBox5.Controls.Add(Me.GroupBox7)
        Me.GroupBox5.Controls.Add(Me.numPercent)
        Me.GroupBox5.Controls.Add(Me.cmdUndo)
        Me.GroupBox5.Controls.Add(Me.cmdUpdate)
        Me.GroupBox5.Controls.Add(Me.chkContinuous)
        Me.GroupBox5.Controls.Add(Me.Label4)
        Me.GroupBox5.Controls.Add(Me.cmdAdd)
        Me.GroupBox5.Controls.Add(Me.cmdRemove)
        Me.GroupBox5.Controls.Add(Me.lstThresholds)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(224, 204)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Numeric Threshold Settings"
        '
        'cmdLTColor
        '
        Me.cmdLTColor.Location = New System.Drawing.Point(8, 48)
        Me.cmdLTColor.Name = "cmdLTColor"
        Me.cmdLTColor.Size = New System.Drawing.Size(96, 28)
        Me.cmdLTColor.TabIndex = 2
        Me.cmdLTColor.Text = "<= Color"
        '
        'cmdGTColor
        '
        Me.cmdGTColor.Location = New System.Drawing.Point(112, 48)
        Me.cmdGTColor.Name = "cmdGTColor"
        Me.cmdGTColor.Size = New System.Drawing.Size(96, 28)
        Me.cmdGTColor.TabIndex = 3
        Me.cmdGTColor.Text = "> Color"
        '
        'GroupBox7
        '
        Me.GroupBox7.Location = New System.Drawing.Point(8, 76)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(200, 8)
        Me.GroupBox7.TabIndex = 35
        Me.GroupBox7.TabStop = False
        '
        'numPercent
        '
        Me.numPercent.Location = New System.Drawing.Point(48, 20)
        Me.numPercent.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.numPercent.Name = "numPercent"
        Me.numPercent.ReadOnly = True
        Me.numPercent.Size = New System.Drawing.Size(52, 21)
        Me.numPercent.TabIndex = 0
        Me.numPercent.Value = New Decimal(New Integer() {100, 0, 0, -2147483648})
        '
        'cmdUndo
        '
        Me.cmdUndo.Location = New System.Drawing.Point(112, 172)
        Me.cmdUndo.Name = "cmdUndo"
        Me.cmdUndo.Size = New System.Drawing.Size(96, 23)
        Me.cmdUndo.TabIndex = 8
        Me.cmdUndo.Text = "Undo"
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Enabled = False
        Me.cmdUpdate.Location = New System.Drawing.Point(112, 116)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(96, 23)
        Me.cmdUpdate.TabIndex = 6
        Me.cmdUpdate.Text = "Change"
        '
        'chkContinuous
        '
        Me.chkContinuous.Location = New System.Drawing.Point(112, 16)
        Me.chkContinuous.Name = "chkContinuous"
        Me.chkContinuous.Size = New System.Drawing.Size(108, 24)
        Me.chkContinuous.TabIndex = 1
        Me.chkContinuous.Text = "Continuous Color"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 23)
        Me.Label4.TabIndex = 33
        Me.Label4.Text = "Value:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdAdd
        '
        Me.cmdAdd.Enabled = False
        Me.cmdAdd.Location = New System.Drawing.Point(112, 88)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(96, 23)
        Me.cmdAdd.TabIndex = 5
        Me.cmdAdd.Text = "Add"
        '
        'cmdRemove
        '
        Me.cmdRemove.Enabled = False
        Me.cmdRemove.Location = New System.Drawing.Point(112, 144)
        Me.cmdRemove.Name = "cmdRemove"
        Me.cmdRemove.Size = New System.Drawing.Size(96, 23)
        Me.cmdRemove.TabIndex = 7
        Me.cmdRemove.Text = "Remove"
        '
        'lstThresholds
        '
        Me.lstThresholds.Location = New System.Drawing.Point(8, 88)
        Me.lstThresholds.Name = "lstThresholds"
        Me.lstThresholds.Size = New System.Drawing.Size(96, 108)
        Me.lstThresholds.TabIndex = 4
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.pnlDirPreviewFrame)
        Me.TabPage1.Controls.Add(Me.GroupBox6)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(704, 438)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Directory Compare"
        '
        'pnlDirPreviewFrame
        '
        Me.pnlDirPreviewFrame.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDirPreviewFrame.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlDirPreviewFrame.Controls.Add(Me.pnlDirPreview)
        Me.pnlDirPreviewFrame.Location = New System.Drawing.Point(208, 8)
        Me.pnlDirPreviewFrame.Name = "pnlDirPreviewFrame"
        Me.pnlDirPreviewFrame.Size = New System.Drawing.Size(492, 424)
        Me.pnlDirPreviewFrame.TabIndex = 25
        '
        'pnlDirPreview
        '
        Me.pnlDirPreview.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlDirPreview.Location = New System.Drawing.Point(4, 4)
        Me.pnlDirPreview.Name = "pnlDirPreview"
        Me.pnlDirPreview.Size = New System.Drawing.Size(480, 412)
        Me.pnlDirPreview.TabIndex = 0
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmdReadErrorFore)
        Me.GroupBox6.Controls.Add(Me.cmdReadErrorBack)
        Me.GroupBox6.Controls.Add(Me.lblReadError)
        Me.GroupBox6.Controls.Add(Me.cmdNoFileFore)
        Me.GroupBox6.Controls.Add(Me.cmdNoFileBack)
        Me.GroupBox6.Controls.Add(Me.lblFileNotExist)
        Me.GroupBox6.Controls.Add(Me.cmdDirCanvasBack)
        Me.GroupBox6.Controls.Add(Me.lblDirectoryBack)
        Me.GroupBox6.Controls.Add(Me.cmdFileSameFore)
        Me.GroupBox6.Controls.Add(Me.cmdDiffLFore)
        Me.GroupBox6.Controls.Add(Me.cmdDiffRFore)
        Me.GroupBox6.Controls.Add(Me.cmdCantFore)
        Me.GroupBox6.Controls.Add(Me.cmdCantBack)
        Me.GroupBox6.Controls.Add(Me.lblCantDiff)
        Me.GroupBox6.Controls.Add(Me.cmdFileSameBack)
        Me.GroupBox6.Controls.Add(Me.cmdDiffLBack)
        Me.GroupBox6.Controls.Add(Me.cmdDiffRBack)
        Me.GroupBox6.Controls.Add(Me.lblFileDiffR)
        Me.GroupBox6.Controls.Add(Me.lblFileDiffL)
        Me.GroupBox6.Controls.Add(Me.lblFileSame)
        Me.GroupBox6.Controls.Add(Me.Label6)
        Me.GroupBox6.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(192, 208)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Colors"
        '
        'cmdReadErrorFore
        '
        Me.cmdReadErrorFore.Location = New System.Drawing.Point(152, 152)
        Me.cmdReadErrorFore.Name = "cmdReadErrorFore"
        Me.cmdReadErrorFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdReadErrorFore.TabIndex = 11
        '
        'cmdReadErrorBack
        '
        Me.cmdReadErrorBack.Location = New System.Drawing.Point(120, 152)
        Me.cmdReadErrorBack.Name = "cmdReadErrorBack"
        Me.cmdReadErrorBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdReadErrorBack.TabIndex = 10
        '
        'lblReadError
        '
        Me.lblReadError.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblReadError.Location = New System.Drawing.Point(8, 152)
        Me.lblReadError.Name = "lblReadError"
        Me.lblReadError.Size = New System.Drawing.Size(104, 23)
        Me.lblReadError.TabIndex = 32
        Me.lblReadError.Text = "Can't Read File"
        Me.lblReadError.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdNoFileFore
        '
        Me.cmdNoFileFore.Location = New System.Drawing.Point(152, 128)
        Me.cmdNoFileFore.Name = "cmdNoFileFore"
        Me.cmdNoFileFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdNoFileFore.TabIndex = 9
        '
        'cmdNoFileBack
        '
        Me.cmdNoFileBack.Location = New System.Drawing.Point(120, 128)
        Me.cmdNoFileBack.Name = "cmdNoFileBack"
        Me.cmdNoFileBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdNoFileBack.TabIndex = 8
        '
        'lblFileNotExist
        '
        Me.lblFileNotExist.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileNotExist.Location = New System.Drawing.Point(8, 128)
        Me.lblFileNotExist.Name = "lblFileNotExist"
        Me.lblFileNotExist.Size = New System.Drawing.Size(104, 23)
        Me.lblFileNotExist.TabIndex = 29
        Me.lblFileNotExist.Text = "File Doesn't Exist"
        Me.lblFileNotExist.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdDirCanvasBack
        '
        Me.cmdDirCanvasBack.Location = New System.Drawing.Point(120, 176)
        Me.cmdDirCanvasBack.Name = "cmdDirCanvasBack"
        Me.cmdDirCanvasBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdDirCanvasBack.TabIndex = 12
        '
        'lblDirectoryBack
        '
        Me.lblDirectoryBack.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDirectoryBack.Location = New System.Drawing.Point(8, 176)
        Me.lblDirectoryBack.Name = "lblDirectoryBack"
        Me.lblDirectoryBack.Size = New System.Drawing.Size(104, 23)
        Me.lblDirectoryBack.TabIndex = 28
        Me.lblDirectoryBack.Text = "Default Background"
        Me.lblDirectoryBack.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdFileSameFore
        '
        Me.cmdFileSameFore.Location = New System.Drawing.Point(152, 32)
        Me.cmdFileSameFore.Name = "cmdFileSameFore"
        Me.cmdFileSameFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdFileSameFore.TabIndex = 1
        '
        'cmdDiffLFore
        '
        Me.cmdDiffLFore.Location = New System.Drawing.Point(152, 56)
        Me.cmdDiffLFore.Name = "cmdDiffLFore"
        Me.cmdDiffLFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdDiffLFore.TabIndex = 3
        '
        'cmdDiffRFore
        '
        Me.cmdDiffRFore.Location = New System.Drawing.Point(152, 80)
        Me.cmdDiffRFore.Name = "cmdDiffRFore"
        Me.cmdDiffRFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdDiffRFore.TabIndex = 5
        '
        'cmdCantFore
        '
        Me.cmdCantFore.Location = New System.Drawing.Point(152, 104)
        Me.cmdCantFore.Name = "cmdCantFore"
        Me.cmdCantFore.Size = New System.Drawing.Size(32, 23)
        Me.cmdCantFore.TabIndex = 7
        '
        'cmdCantBack
        '
        Me.cmdCantBack.Location = New System.Drawing.Point(120, 104)
        Me.cmdCantBack.Name = "cmdCantBack"
        Me.cmdCantBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdCantBack.TabIndex = 6
        '
        'lblCantDiff
        '
        Me.lblCantDiff.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCantDiff.Location = New System.Drawing.Point(8, 104)
        Me.lblCantDiff.Name = "lblCantDiff"
        Me.lblCantDiff.Size = New System.Drawing.Size(104, 23)
        Me.lblCantDiff.TabIndex = 21
        Me.lblCantDiff.Text = "Can't Be Compared"
        Me.lblCantDiff.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdFileSameBack
        '
        Me.cmdFileSameBack.Location = New System.Drawing.Point(120, 32)
        Me.cmdFileSameBack.Name = "cmdFileSameBack"
        Me.cmdFileSameBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdFileSameBack.TabIndex = 0
        '
        'cmdDiffLBack
        '
        Me.cmdDiffLBack.Location = New System.Drawing.Point(120, 56)
        Me.cmdDiffLBack.Name = "cmdDiffLBack"
        Me.cmdDiffLBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdDiffLBack.TabIndex = 2
        '
        'cmdDiffRBack
        '
        Me.cmdDiffRBack.Location = New System.Drawing.Point(120, 80)
        Me.cmdDiffRBack.Name = "cmdDiffRBack"
        Me.cmdDiffRBack.Size = New System.Drawing.Size(32, 23)
        Me.cmdDiffRBack.TabIndex = 4
        '
        'lblFileDiffR
        '
        Me.lblFileDiffR.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileDiffR.Location = New System.Drawing.Point(8, 80)
        Me.lblFileDiffR.Name = "lblFileDiffR"
        Me.lblFileDiffR.Size = New System.Drawing.Size(104, 23)
        Me.lblFileDiffR.TabIndex = 16
        Me.lblFileDiffR.Text = "Right Different"
        Me.lblFileDiffR.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileDiffL
        '
        Me.lblFileDiffL.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileDiffL.Location = New System.Drawing.Point(8, 56)
        Me.lblFileDiffL.Name = "lblFileDiffL"
        Me.lblFileDiffL.Size = New System.Drawing.Size(104, 23)
        Me.lblFileDiffL.TabIndex = 15
        Me.lblFileDiffL.Text = "Left Different"
        Me.lblFileDiffL.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFileSame
        '
        Me.lblFileSame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFileSame.Location = New System.Drawing.Point(8, 32)
        Me.lblFileSame.Name = "lblFileSame"
        Me.lblFileSame.Size = New System.Drawing.Size(104, 23)
        Me.lblFileSame.TabIndex = 14
        Me.lblFileSame.Text = "Files Identical"
        Me.lblFileSame.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(120, 8)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(64, 23)
        Me.Label6.TabIndex = 17
        Me.Label6.Text = "Back   Text"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'chkSingleHeader1
        '
        Me.chkSingleHeader1.Location = New System.Drawing.Point(400, 4)
        Me.chkSingleHeader1.Name = "chkSingleHeader1"
        Me.chkSingleHeader1.Size = New System.Drawing.Size(96, 24)
        Me.chkSingleHeader1.TabIndex = 1
        Me.chkSingleHeader1.Text = "Single Header"
        '
        'ToolBar1
        '
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.cmdCombined1, Me.cmdSideXSide1, Me.ToolBarButton3, Me.cmdNormalDiff1, Me.cmdAmplifiedDiff1})
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.ImageList1
        Me.ToolBar1.Location = New System.Drawing.Point(292, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(104, 28)
        Me.ToolBar1.TabIndex = 1
        '
        'cmdCombined1
        '
        Me.cmdCombined1.ImageIndex = 0
        Me.cmdCombined1.Name = "cmdCombined1"
        Me.cmdCombined1.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdCombined1.ToolTipText = "Combined View in Sample Display"
        '
        'cmdSideXSide1
        '
        Me.cmdSideXSide1.ImageIndex = 1
        Me.cmdSideXSide1.Name = "cmdSideXSide1"
        Me.cmdSideXSide1.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdSideXSide1.ToolTipText = "Side by Side View in Sample Display"
        '
        'ToolBarButton3
        '
        Me.ToolBarButton3.Name = "ToolBarButton3"
        Me.ToolBarButton3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdNormalDiff1
        '
        Me.cmdNormalDiff1.ImageIndex = 3
        Me.cmdNormalDiff1.Name = "cmdNormalDiff1"
        Me.cmdNormalDiff1.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdNormalDiff1.ToolTipText = "Standard Numeric Differences in Sample Display"
        '
        'cmdAmplifiedDiff1
        '
        Me.cmdAmplifiedDiff1.ImageIndex = 2
        Me.cmdAmplifiedDiff1.Name = "cmdAmplifiedDiff1"
        Me.cmdAmplifiedDiff1.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdAmplifiedDiff1.ToolTipText = "Amplified Numeric Differences in Sample Display"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        Me.ImageList1.Images.SetKeyName(2, "")
        Me.ImageList1.Images.SetKeyName(3, "")
        '
        'cmdRestore
        '
        Me.cmdRestore.Location = New System.Drawing.Point(8, 500)
        Me.cmdRestore.Name = "cmdRestore"
        Me.cmdRestore.Size = New System.Drawing.Size(75, 23)
        Me.cmdRestore.TabIndex = 3
        Me.cmdRestore.Text = "Restore"
        '
        'cmdOK
        '
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Location = New System.Drawing.Point(480, 500)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 4
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(560, 500)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 5
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdApply
        '
        Me.cmdApply.Enabled = False
        Me.cmdApply.Location = New System.Drawing.Point(640, 500)
        Me.cmdApply.Name = "cmdApply"
        Me.cmdApply.Size = New System.Drawing.Size(75, 23)
        Me.cmdApply.TabIndex = 6
        Me.cmdApply.Text = "Apply"
        '
        'ACColorSchemeEditor
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(720, 531)
        Me.Controls.Add(Me.cmdRestore)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdApply)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.cboColorScheme)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.chkSingleHeader1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.MainMenu1
        Me.Name = "ACColorSchemeEditor"
        Me.Text = "[FileName]"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.pnlStnFilePreviewFrame.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        CType(Me.picCanvas, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlRepFilePreviewFrame.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.numPercent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.pnlDirPreviewFrame.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
