Partial Class APGanttOptions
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

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents ImgOptions As System.Windows.Forms.ImageList
    Friend WithEvents tabGrid As System.Windows.Forms.TabPage
    Friend WithEvents grpUserGridLines As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGridAdd As System.Windows.Forms.Button
    Friend WithEvents dtpUserGrid As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cmdGridDeleteAll As System.Windows.Forms.Button
    Friend WithEvents cmdGridDelete As System.Windows.Forms.Button
    Friend WithEvents lstUserGridLines As System.Windows.Forms.ListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents grpGridLines As System.Windows.Forms.GroupBox
    Friend WithEvents chkDynamicGrid As System.Windows.Forms.CheckBox
    Friend WithEvents cboGridUnits As System.Windows.Forms.ComboBox
    Friend WithEvents numGridValue As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents numMaxGridLines As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents dtpGridStart As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tabSize As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents numHeight As System.Windows.Forms.NumericUpDown
    Friend WithEvents numDistance As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents tabMainOptions As System.Windows.Forms.TabControl
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtGridStart As System.Windows.Forms.TextBox
    Friend WithEvents chkGridStart As System.Windows.Forms.CheckBox
    Friend WithEvents tabDir As System.Windows.Forms.TabPage
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtCSDir As System.Windows.Forms.TextBox
    Friend WithEvents txtModelDir As System.Windows.Forms.TextBox
    Friend WithEvents cmdModelDir As System.Windows.Forms.Button
    Friend WithEvents cmdCSDir As System.Windows.Forms.Button
    Friend WithEvents tabDisplay As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents numRectLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkSepBars As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkSnapGridLines As System.Windows.Forms.CheckBox
    Friend WithEvents chkMarkers As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer. 
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APGanttOptions))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.ImgOptions = New System.Windows.Forms.ImageList(Me.components)
        Me.tabGrid = New System.Windows.Forms.TabPage()
        Me.grpUserGridLines = New System.Windows.Forms.GroupBox()
        Me.cmdGridAdd = New System.Windows.Forms.Button()
        Me.dtpUserGrid = New System.Windows.Forms.DateTimePicker()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmdGridDeleteAll = New System.Windows.Forms.Button()
        Me.cmdGridDelete = New System.Windows.Forms.Button()
        Me.lstUserGridLines = New System.Windows.Forms.ListBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkDynamicGrid = New System.Windows.Forms.CheckBox()
        Me.grpGridLines = New System.Windows.Forms.GroupBox()
        Me.chkGridStart = New System.Windows.Forms.CheckBox()
        Me.cboGridUnits = New System.Windows.Forms.ComboBox()
        Me.numGridValue = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numMaxGridLines = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.dtpGridStart = New System.Windows.Forms.DateTimePicker()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtGridStart = New System.Windows.Forms.TextBox()
        Me.tabSize = New System.Windows.Forms.TabPage()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numHeight = New System.Windows.Forms.NumericUpDown()
        Me.numDistance = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tabMainOptions = New System.Windows.Forms.TabControl()
        Me.tabDisplay = New System.Windows.Forms.TabPage()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkMarkers = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.numRectLength = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.chkSepBars = New System.Windows.Forms.CheckBox()
        Me.tabDir = New System.Windows.Forms.TabPage()
        Me.cmdCSDir = New System.Windows.Forms.Button()
        Me.cmdModelDir = New System.Windows.Forms.Button()
        Me.txtModelDir = New System.Windows.Forms.TextBox()
        Me.txtCSDir = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.chkSnapGridLines = New System.Windows.Forms.CheckBox()
        Me.Panel1.SuspendLayout()
        Me.tabGrid.SuspendLayout()
        Me.grpUserGridLines.SuspendLayout()
        Me.grpGridLines.SuspendLayout()
        CType(Me.numGridValue, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMaxGridLines, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSize.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDistance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabMainOptions.SuspendLayout()
        Me.tabDisplay.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        CType(Me.numRectLength, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabDir.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdCancel)
        Me.Panel1.Controls.Add(Me.cmdOK)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 413)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(464, 40)
        Me.Panel1.TabIndex = 0
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(376, 8)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 1
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.Location = New System.Drawing.Point(296, 8)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'ImgOptions
        '
        Me.ImgOptions.ImageStream = CType(resources.GetObject("ImgOptions.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImgOptions.TransparentColor = System.Drawing.Color.Transparent
        Me.ImgOptions.Images.SetKeyName(0, "")
        Me.ImgOptions.Images.SetKeyName(1, "")
        '
        'tabGrid
        '
        Me.tabGrid.Controls.Add(Me.grpUserGridLines)
        Me.tabGrid.Controls.Add(Me.grpGridLines)
        Me.tabGrid.Location = New System.Drawing.Point(4, 22)
        Me.tabGrid.Name = "tabGrid"
        Me.tabGrid.Size = New System.Drawing.Size(456, 387)
        Me.tabGrid.TabIndex = 0
        Me.tabGrid.Tag = "tabGrid"
        Me.tabGrid.Text = "Grid"
        '
        'grpUserGridLines
        '
        Me.grpUserGridLines.Controls.Add(Me.cmdGridAdd)
        Me.grpUserGridLines.Controls.Add(Me.dtpUserGrid)
        Me.grpUserGridLines.Controls.Add(Me.Label7)
        Me.grpUserGridLines.Controls.Add(Me.cmdGridDeleteAll)
        Me.grpUserGridLines.Controls.Add(Me.cmdGridDelete)
        Me.grpUserGridLines.Controls.Add(Me.lstUserGridLines)
        Me.grpUserGridLines.Controls.Add(Me.Label6)
        Me.grpUserGridLines.Controls.Add(Me.chkDynamicGrid)
        Me.grpUserGridLines.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpUserGridLines.Location = New System.Drawing.Point(8, 163)
        Me.grpUserGridLines.Name = "grpUserGridLines"
        Me.grpUserGridLines.Size = New System.Drawing.Size(440, 200)
        Me.grpUserGridLines.TabIndex = 8
        Me.grpUserGridLines.TabStop = False
        Me.grpUserGridLines.Text = "User Grid Lines"
        '
        'cmdGridAdd
        '
        Me.cmdGridAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGridAdd.Location = New System.Drawing.Point(176, 96)
        Me.cmdGridAdd.Name = "cmdGridAdd"
        Me.cmdGridAdd.Size = New System.Drawing.Size(75, 23)
        Me.cmdGridAdd.TabIndex = 11
        Me.cmdGridAdd.Text = "Add"
        '
        'dtpUserGrid
        '
        Me.dtpUserGrid.CustomFormat = "MM/dd/yyyy hh:mm:ss tt"
        Me.dtpUserGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpUserGrid.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpUserGrid.Location = New System.Drawing.Point(176, 72)
        Me.dtpUserGrid.Name = "dtpUserGrid"
        Me.dtpUserGrid.Size = New System.Drawing.Size(152, 21)
        Me.dtpUserGrid.TabIndex = 9
        Me.dtpUserGrid.Value = New Date(2004, 9, 2, 16, 34, 41, 834)
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(176, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(112, 23)
        Me.Label7.TabIndex = 48
        Me.Label7.Text = "New User Grid Line:"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdGridDeleteAll
        '
        Me.cmdGridDeleteAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGridDeleteAll.Location = New System.Drawing.Point(176, 160)
        Me.cmdGridDeleteAll.Name = "cmdGridDeleteAll"
        Me.cmdGridDeleteAll.Size = New System.Drawing.Size(75, 23)
        Me.cmdGridDeleteAll.TabIndex = 13
        Me.cmdGridDeleteAll.Text = "Delete All"
        '
        'cmdGridDelete
        '
        Me.cmdGridDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGridDelete.Location = New System.Drawing.Point(176, 128)
        Me.cmdGridDelete.Name = "cmdGridDelete"
        Me.cmdGridDelete.Size = New System.Drawing.Size(75, 23)
        Me.cmdGridDelete.TabIndex = 12
        Me.cmdGridDelete.Text = "Delete"
        '
        'lstUserGridLines
        '
        Me.lstUserGridLines.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstUserGridLines.Location = New System.Drawing.Point(16, 48)
        Me.lstUserGridLines.Name = "lstUserGridLines"
        Me.lstUserGridLines.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstUserGridLines.Size = New System.Drawing.Size(152, 134)
        Me.lstUserGridLines.TabIndex = 1
        Me.lstUserGridLines.TabStop = False
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(16, 24)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 23)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Defined:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkDynamicGrid
        '
        Me.chkDynamicGrid.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkDynamicGrid.Location = New System.Drawing.Point(272, 160)
        Me.chkDynamicGrid.Name = "chkDynamicGrid"
        Me.chkDynamicGrid.Size = New System.Drawing.Size(160, 24)
        Me.chkDynamicGrid.TabIndex = 53
        Me.chkDynamicGrid.TabStop = False
        Me.chkDynamicGrid.Text = "Show Dynamic Grid Line"
        '
        'grpGridLines
        '
        Me.grpGridLines.Controls.Add(Me.chkSnapGridLines)
        Me.grpGridLines.Controls.Add(Me.chkGridStart)
        Me.grpGridLines.Controls.Add(Me.cboGridUnits)
        Me.grpGridLines.Controls.Add(Me.numGridValue)
        Me.grpGridLines.Controls.Add(Me.Label5)
        Me.grpGridLines.Controls.Add(Me.numMaxGridLines)
        Me.grpGridLines.Controls.Add(Me.Label4)
        Me.grpGridLines.Controls.Add(Me.dtpGridStart)
        Me.grpGridLines.Controls.Add(Me.Label1)
        Me.grpGridLines.Controls.Add(Me.txtGridStart)
        Me.grpGridLines.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpGridLines.Location = New System.Drawing.Point(8, 8)
        Me.grpGridLines.Name = "grpGridLines"
        Me.grpGridLines.Size = New System.Drawing.Size(440, 149)
        Me.grpGridLines.TabIndex = 2
        Me.grpGridLines.TabStop = False
        Me.grpGridLines.Text = "Grid Lines"
        '
        'chkGridStart
        '
        Me.chkGridStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkGridStart.Location = New System.Drawing.Point(256, 24)
        Me.chkGridStart.Name = "chkGridStart"
        Me.chkGridStart.Size = New System.Drawing.Size(160, 24)
        Me.chkGridStart.TabIndex = 54
        Me.chkGridStart.TabStop = False
        Me.chkGridStart.Text = "Grid Start is Sim Start"
        '
        'cboGridUnits
        '
        Me.cboGridUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGridUnits.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboGridUnits.ItemHeight = 13
        Me.cboGridUnits.Location = New System.Drawing.Point(168, 88)
        Me.cboGridUnits.Name = "cboGridUnits"
        Me.cboGridUnits.Size = New System.Drawing.Size(80, 21)
        Me.cboGridUnits.TabIndex = 7
        '
        'numGridValue
        '
        Me.numGridValue.DecimalPlaces = 1
        Me.numGridValue.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numGridValue.Location = New System.Drawing.Point(96, 88)
        Me.numGridValue.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numGridValue.Name = "numGridValue"
        Me.numGridValue.Size = New System.Drawing.Size(64, 21)
        Me.numGridValue.TabIndex = 6
        Me.numGridValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numGridValue.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(8, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 50
        Me.Label5.Text = "Grid Line Every"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numMaxGridLines
        '
        Me.numMaxGridLines.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numMaxGridLines.Location = New System.Drawing.Point(144, 56)
        Me.numMaxGridLines.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numMaxGridLines.Name = "numMaxGridLines"
        Me.numMaxGridLines.Size = New System.Drawing.Size(104, 21)
        Me.numMaxGridLines.TabIndex = 5
        Me.numMaxGridLines.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numMaxGridLines.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(8, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(136, 23)
        Me.Label4.TabIndex = 48
        Me.Label4.Text = "Maximum # of Grid Lines:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'dtpGridStart
        '
        Me.dtpGridStart.CustomFormat = "MM/dd/yyyy hh:mm:ss tt"
        Me.dtpGridStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpGridStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpGridStart.Location = New System.Drawing.Point(96, 24)
        Me.dtpGridStart.Name = "dtpGridStart"
        Me.dtpGridStart.Size = New System.Drawing.Size(152, 21)
        Me.dtpGridStart.TabIndex = 3
        Me.dtpGridStart.Value = New Date(2004, 9, 2, 16, 34, 42, 74)
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(8, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Grid Start Date:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtGridStart
        '
        Me.txtGridStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtGridStart.Location = New System.Drawing.Point(96, 24)
        Me.txtGridStart.Name = "txtGridStart"
        Me.txtGridStart.ReadOnly = True
        Me.txtGridStart.Size = New System.Drawing.Size(152, 21)
        Me.txtGridStart.TabIndex = 2
        Me.txtGridStart.TabStop = False
        Me.txtGridStart.Text = "Sim Start Date"
        Me.txtGridStart.Visible = False
        '
        'tabSize
        '
        Me.tabSize.Controls.Add(Me.GroupBox5)
        Me.tabSize.Location = New System.Drawing.Point(4, 22)
        Me.tabSize.Name = "tabSize"
        Me.tabSize.Size = New System.Drawing.Size(456, 387)
        Me.tabSize.TabIndex = 2
        Me.tabSize.Tag = "tabSize"
        Me.tabSize.Text = "Size"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label9)
        Me.GroupBox5.Controls.Add(Me.Label3)
        Me.GroupBox5.Controls.Add(Me.numHeight)
        Me.GroupBox5.Controls.Add(Me.numDistance)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.Label2)
        Me.GroupBox5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(440, 128)
        Me.GroupBox5.TabIndex = 2
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Gantt Record"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(160, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 23)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "pixels"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(160, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "pixels"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'numHeight
        '
        Me.numHeight.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numHeight.Location = New System.Drawing.Point(96, 24)
        Me.numHeight.Minimum = New Decimal(New Integer() {3, 0, 0, 0})
        Me.numHeight.Name = "numHeight"
        Me.numHeight.Size = New System.Drawing.Size(56, 21)
        Me.numHeight.TabIndex = 3
        Me.numHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numHeight.Value = New Decimal(New Integer() {25, 0, 0, 0})
        '
        'numDistance
        '
        Me.numDistance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numDistance.Location = New System.Drawing.Point(96, 56)
        Me.numDistance.Name = "numDistance"
        Me.numDistance.Size = New System.Drawing.Size(56, 21)
        Me.numDistance.TabIndex = 4
        Me.numDistance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numDistance.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(16, 56)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(80, 23)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "Spacing:"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 23)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Height:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabMainOptions
        '
        Me.tabMainOptions.Controls.Add(Me.tabGrid)
        Me.tabMainOptions.Controls.Add(Me.tabSize)
        Me.tabMainOptions.Controls.Add(Me.tabDisplay)
        Me.tabMainOptions.Controls.Add(Me.tabDir)
        Me.tabMainOptions.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabMainOptions.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabMainOptions.ItemSize = New System.Drawing.Size(42, 18)
        Me.tabMainOptions.Location = New System.Drawing.Point(0, 0)
        Me.tabMainOptions.Name = "tabMainOptions"
        Me.tabMainOptions.SelectedIndex = 0
        Me.tabMainOptions.Size = New System.Drawing.Size(464, 413)
        Me.tabMainOptions.TabIndex = 1
        '
        'tabDisplay
        '
        Me.tabDisplay.Controls.Add(Me.GroupBox1)
        Me.tabDisplay.Controls.Add(Me.GroupBox6)
        Me.tabDisplay.Location = New System.Drawing.Point(4, 22)
        Me.tabDisplay.Name = "tabDisplay"
        Me.tabDisplay.Size = New System.Drawing.Size(456, 387)
        Me.tabDisplay.TabIndex = 4
        Me.tabDisplay.Text = "Display"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.chkMarkers)
        Me.GroupBox1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(16, 120)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(424, 64)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Start / Due"
        '
        'chkMarkers
        '
        Me.chkMarkers.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkMarkers.Location = New System.Drawing.Point(24, 24)
        Me.chkMarkers.Name = "chkMarkers"
        Me.chkMarkers.Size = New System.Drawing.Size(288, 24)
        Me.chkMarkers.TabIndex = 0
        Me.chkMarkers.TabStop = False
        Me.chkMarkers.Text = "Show Start / Due Markers"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.numRectLength)
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.chkSepBars)
        Me.GroupBox6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(424, 88)
        Me.GroupBox6.TabIndex = 2
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Separator Bars"
        '
        'numRectLength
        '
        Me.numRectLength.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numRectLength.Location = New System.Drawing.Point(72, 44)
        Me.numRectLength.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.numRectLength.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numRectLength.Name = "numRectLength"
        Me.numRectLength.Size = New System.Drawing.Size(40, 21)
        Me.numRectLength.TabIndex = 3
        Me.numRectLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.numRectLength.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(40, 28)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(288, 48)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Use separator bars when the record length is greater than                   pixel" & _
            "s."
        '
        'chkSepBars
        '
        Me.chkSepBars.Checked = True
        Me.chkSepBars.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSepBars.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSepBars.Location = New System.Drawing.Point(24, 24)
        Me.chkSepBars.Name = "chkSepBars"
        Me.chkSepBars.Size = New System.Drawing.Size(104, 24)
        Me.chkSepBars.TabIndex = 6
        Me.chkSepBars.TabStop = False
        '
        'tabDir
        '
        Me.tabDir.Controls.Add(Me.cmdCSDir)
        Me.tabDir.Controls.Add(Me.cmdModelDir)
        Me.tabDir.Controls.Add(Me.txtModelDir)
        Me.tabDir.Controls.Add(Me.txtCSDir)
        Me.tabDir.Controls.Add(Me.Label11)
        Me.tabDir.Controls.Add(Me.Label10)
        Me.tabDir.Location = New System.Drawing.Point(4, 22)
        Me.tabDir.Name = "tabDir"
        Me.tabDir.Size = New System.Drawing.Size(456, 387)
        Me.tabDir.TabIndex = 3
        Me.tabDir.Text = "Directories"
        '
        'cmdCSDir
        '
        Me.cmdCSDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCSDir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCSDir.Location = New System.Drawing.Point(416, 104)
        Me.cmdCSDir.Name = "cmdCSDir"
        Me.cmdCSDir.Size = New System.Drawing.Size(24, 20)
        Me.cmdCSDir.TabIndex = 5
        Me.cmdCSDir.Text = "..."
        '
        'cmdModelDir
        '
        Me.cmdModelDir.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdModelDir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdModelDir.Location = New System.Drawing.Point(416, 40)
        Me.cmdModelDir.Name = "cmdModelDir"
        Me.cmdModelDir.Size = New System.Drawing.Size(24, 20)
        Me.cmdModelDir.TabIndex = 3
        Me.cmdModelDir.Text = "..."
        '
        'txtModelDir
        '
        Me.txtModelDir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtModelDir.Location = New System.Drawing.Point(16, 40)
        Me.txtModelDir.Name = "txtModelDir"
        Me.txtModelDir.Size = New System.Drawing.Size(400, 21)
        Me.txtModelDir.TabIndex = 2
        '
        'txtCSDir
        '
        Me.txtCSDir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCSDir.Location = New System.Drawing.Point(16, 104)
        Me.txtCSDir.Name = "txtCSDir"
        Me.txtCSDir.Size = New System.Drawing.Size(400, 21)
        Me.txtCSDir.TabIndex = 4
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(16, 80)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(192, 23)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "Default Color Scheme Directory:"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(16, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(192, 23)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Default Model Directory:"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkSnapGridLines
        '
        Me.chkSnapGridLines.Checked = True
        Me.chkSnapGridLines.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkSnapGridLines.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkSnapGridLines.Location = New System.Drawing.Point(11, 115)
        Me.chkSnapGridLines.Name = "chkSnapGridLines"
        Me.chkSnapGridLines.Size = New System.Drawing.Size(169, 24)
        Me.chkSnapGridLines.TabIndex = 55
        Me.chkSnapGridLines.TabStop = False
        Me.chkSnapGridLines.Text = "Show Snap Grid Lines"
        '
        'APGanttOptions
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(464, 453)
        Me.Controls.Add(Me.tabMainOptions)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "APGanttOptions"
        Me.Text = "APGanttOptions"
        Me.Panel1.ResumeLayout(False)
        Me.tabGrid.ResumeLayout(False)
        Me.grpUserGridLines.ResumeLayout(False)
        Me.grpGridLines.ResumeLayout(False)
        Me.grpGridLines.PerformLayout()
        CType(Me.numGridValue, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMaxGridLines, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSize.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.numHeight, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDistance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabMainOptions.ResumeLayout(False)
        Me.tabDisplay.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.numRectLength, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabDir.ResumeLayout(False)
        Me.tabDir.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
