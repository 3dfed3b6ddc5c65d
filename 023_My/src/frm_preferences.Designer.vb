Partial Public Class frm_preferences
    Inherits System.Windows.Forms.Form
 
    Friend WithEvents Button10 As System.Windows.Forms.Button
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents btn_color_conveyor As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btn_color_curbing As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btn_color_legs As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btn_color_rollers As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btn_oksave As System.Windows.Forms.Button
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents chk_retainwindow As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents SH_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents SH_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents SH_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CW_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CW_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CW_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CH_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CH_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents CH_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LW_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LW_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LW_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LL_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LL_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LL_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LI_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LI_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents LI_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RL_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RL_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RL_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RH_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RH_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RH_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RI_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RI_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents RI_3 As System.Windows.Forms.NumericUpDown
#End Region

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown
        Me.Button6 = New System.Windows.Forms.Button
        Me.PathW_1 = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.PathW_2 = New System.Windows.Forms.NumericUpDown
        Me.PathW_3 = New System.Windows.Forms.NumericUpDown
        Me.PathL_1 = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.PathL_2 = New System.Windows.Forms.NumericUpDown
        Me.PathL_3 = New System.Windows.Forms.NumericUpDown
        Me.Arrow_1 = New System.Windows.Forms.NumericUpDown
        Me.Shad_1 = New System.Windows.Forms.NumericUpDown
        Me.Arrow_2 = New System.Windows.Forms.NumericUpDown
        Me.PathH_1 = New System.Windows.Forms.NumericUpDown
        Me.Shad_2 = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.Shad_3 = New System.Windows.Forms.NumericUpDown
        Me.PathH_2 = New System.Windows.Forms.NumericUpDown
        Me.PathH_3 = New System.Windows.Forms.NumericUpDown
        Me.CheckBox4 = New System.Windows.Forms.CheckBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.btn_color_conveyor = New System.Windows.Forms.Button
        Me.SH_2 = New System.Windows.Forms.NumericUpDown
        Me.SH_3 = New System.Windows.Forms.NumericUpDown
        Me.SH_1 = New System.Windows.Forms.NumericUpDown
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.btn_color_curbing = New System.Windows.Forms.Button
        Me.CW_1 = New System.Windows.Forms.NumericUpDown
        Me.CW_2 = New System.Windows.Forms.NumericUpDown
        Me.CW_3 = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.CH_1 = New System.Windows.Forms.NumericUpDown
        Me.CH_2 = New System.Windows.Forms.NumericUpDown
        Me.CH_3 = New System.Windows.Forms.NumericUpDown
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.btn_color_legs = New System.Windows.Forms.Button
        Me.LW_1 = New System.Windows.Forms.NumericUpDown
        Me.LW_2 = New System.Windows.Forms.NumericUpDown
        Me.LW_3 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.LL_1 = New System.Windows.Forms.NumericUpDown
        Me.LL_2 = New System.Windows.Forms.NumericUpDown
        Me.LL_3 = New System.Windows.Forms.NumericUpDown
        Me.LI_1 = New System.Windows.Forms.NumericUpDown
        Me.LI_2 = New System.Windows.Forms.NumericUpDown
        Me.LI_3 = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.btn_color_rollers = New System.Windows.Forms.Button
        Me.RL_1 = New System.Windows.Forms.NumericUpDown
        Me.RL_2 = New System.Windows.Forms.NumericUpDown
        Me.RL_3 = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.RH_1 = New System.Windows.Forms.NumericUpDown
        Me.RH_2 = New System.Windows.Forms.NumericUpDown
        Me.RH_3 = New System.Windows.Forms.NumericUpDown
        Me.RI_1 = New System.Windows.Forms.NumericUpDown
        Me.RI_2 = New System.Windows.Forms.NumericUpDown
        Me.RI_3 = New System.Windows.Forms.NumericUpDown
        Me.Label13 = New System.Windows.Forms.Label
        Me.btn_oksave = New System.Windows.Forms.Button
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.chk_drawfloor = New System.Windows.Forms.CheckBox
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.chk_makefloorsolid = New System.Windows.Forms.CheckBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.chk_retainwindow = New System.Windows.Forms.CheckBox
        Me.chk_loadlastfile = New System.Windows.Forms.CheckBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.GroupBox1.SuspendLayout()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathW_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathW_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathW_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathL_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathL_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathL_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arrow_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Shad_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Arrow_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathH_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Shad_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Shad_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathH_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PathH_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.SH_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SH_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SH_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        CType(Me.CW_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CW_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CW_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CH_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CH_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CH_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.LW_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LW_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LW_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LL_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LL_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LL_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LI_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LI_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LI_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox5.SuspendLayout()
        CType(Me.RL_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RL_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RL_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RH_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RH_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RH_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RI_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RI_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RI_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ComboBox1)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.NumericUpDown1)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.PathW_1)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.PathW_2)
        Me.GroupBox1.Controls.Add(Me.PathW_3)
        Me.GroupBox1.Controls.Add(Me.PathL_1)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.PathL_2)
        Me.GroupBox1.Controls.Add(Me.PathL_3)
        Me.GroupBox1.Controls.Add(Me.Arrow_1)
        Me.GroupBox1.Controls.Add(Me.Shad_1)
        Me.GroupBox1.Controls.Add(Me.Arrow_2)
        Me.GroupBox1.Controls.Add(Me.PathH_1)
        Me.GroupBox1.Controls.Add(Me.Shad_2)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.Shad_3)
        Me.GroupBox1.Controls.Add(Me.PathH_2)
        Me.GroupBox1.Controls.Add(Me.PathH_3)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.Location = New System.Drawing.Point(176, 8)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(160, 248)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Path Defaults"
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.Items.AddRange(New Object() {"Conveyor", "Path Mover", "Bridge Crane", "Power and Free"})
        Me.ComboBox1.Location = New System.Drawing.Point(8, 16)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(144, 21)
        Me.ComboBox1.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.Location = New System.Drawing.Point(89, 156)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(66, 20)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Arrow Scale"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(89, 133)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(56, 20)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Shadow"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(62, 183)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 16)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Line Thickness"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(8, 183)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NumericUpDown1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(48, 20)
        Me.NumericUpDown1.TabIndex = 0
        Me.NumericUpDown1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button6.Location = New System.Drawing.Point(8, 40)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(144, 16)
        Me.Button6.TabIndex = 1
        Me.Button6.Tag = "path"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'PathW_1
        '
        Me.PathW_1.DecimalPlaces = 2
        Me.PathW_1.Location = New System.Drawing.Point(8, 62)
        Me.PathW_1.Name = "PathW_1"
        Me.PathW_1.Size = New System.Drawing.Size(48, 20)
        Me.PathW_1.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(89, 64)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(56, 16)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Width"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PathW_2
        '
        Me.PathW_2.DecimalPlaces = 2
        Me.PathW_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.PathW_2.Location = New System.Drawing.Point(56, 62)
        Me.PathW_2.Name = "PathW_2"
        Me.PathW_2.Size = New System.Drawing.Size(16, 20)
        Me.PathW_2.TabIndex = 0
        '
        'PathW_3
        '
        Me.PathW_3.DecimalPlaces = 2
        Me.PathW_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.PathW_3.Location = New System.Drawing.Point(73, 62)
        Me.PathW_3.Name = "PathW_3"
        Me.PathW_3.Size = New System.Drawing.Size(16, 20)
        Me.PathW_3.TabIndex = 0
        '
        'PathL_1
        '
        Me.PathL_1.DecimalPlaces = 2
        Me.PathL_1.Location = New System.Drawing.Point(8, 86)
        Me.PathL_1.Name = "PathL_1"
        Me.PathL_1.Size = New System.Drawing.Size(48, 20)
        Me.PathL_1.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(89, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(56, 16)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Length"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PathL_2
        '
        Me.PathL_2.DecimalPlaces = 2
        Me.PathL_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.PathL_2.Location = New System.Drawing.Point(56, 86)
        Me.PathL_2.Name = "PathL_2"
        Me.PathL_2.Size = New System.Drawing.Size(16, 20)
        Me.PathL_2.TabIndex = 0
        '
        'PathL_3
        '
        Me.PathL_3.DecimalPlaces = 2
        Me.PathL_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.PathL_3.Location = New System.Drawing.Point(73, 86)
        Me.PathL_3.Name = "PathL_3"
        Me.PathL_3.Size = New System.Drawing.Size(16, 20)
        Me.PathL_3.TabIndex = 0
        '
        'Arrow_1
        '
        Me.Arrow_1.DecimalPlaces = 2
        Me.Arrow_1.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Arrow_1.Location = New System.Drawing.Point(8, 158)
        Me.Arrow_1.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Arrow_1.Name = "Arrow_1"
        Me.Arrow_1.Size = New System.Drawing.Size(64, 20)
        Me.Arrow_1.TabIndex = 0
        Me.Arrow_1.Value = New Decimal(New Integer() {75, 0, 0, 131072})
        '
        'Shad_1
        '
        Me.Shad_1.DecimalPlaces = 2
        Me.Shad_1.Location = New System.Drawing.Point(8, 134)
        Me.Shad_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Shad_1.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.Shad_1.Name = "Shad_1"
        Me.Shad_1.Size = New System.Drawing.Size(48, 20)
        Me.Shad_1.TabIndex = 0
        Me.Shad_1.Value = New Decimal(New Integer() {1, 0, 0, -2147418112})
        '
        'Arrow_2
        '
        Me.Arrow_2.DecimalPlaces = 2
        Me.Arrow_2.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.Arrow_2.Location = New System.Drawing.Point(73, 158)
        Me.Arrow_2.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Arrow_2.Name = "Arrow_2"
        Me.Arrow_2.Size = New System.Drawing.Size(16, 20)
        Me.Arrow_2.TabIndex = 0
        Me.Arrow_2.Value = New Decimal(New Integer() {75, 0, 0, 131072})
        '
        'PathH_1
        '
        Me.PathH_1.DecimalPlaces = 2
        Me.PathH_1.Location = New System.Drawing.Point(8, 110)
        Me.PathH_1.Name = "PathH_1"
        Me.PathH_1.Size = New System.Drawing.Size(48, 20)
        Me.PathH_1.TabIndex = 0
        '
        'Shad_2
        '
        Me.Shad_2.DecimalPlaces = 2
        Me.Shad_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.Shad_2.Location = New System.Drawing.Point(56, 134)
        Me.Shad_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Shad_2.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.Shad_2.Name = "Shad_2"
        Me.Shad_2.Size = New System.Drawing.Size(16, 20)
        Me.Shad_2.TabIndex = 0
        Me.Shad_2.Value = New Decimal(New Integer() {1, 0, 0, -2147418112})
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(89, 112)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(56, 16)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Height"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Shad_3
        '
        Me.Shad_3.DecimalPlaces = 2
        Me.Shad_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.Shad_3.Location = New System.Drawing.Point(73, 134)
        Me.Shad_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.Shad_3.Minimum = New Decimal(New Integer() {10000, 0, 0, -2147483648})
        Me.Shad_3.Name = "Shad_3"
        Me.Shad_3.Size = New System.Drawing.Size(16, 20)
        Me.Shad_3.TabIndex = 0
        Me.Shad_3.Value = New Decimal(New Integer() {1, 0, 0, -2147418112})
        '
        'PathH_2
        '
        Me.PathH_2.DecimalPlaces = 2
        Me.PathH_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.PathH_2.Location = New System.Drawing.Point(56, 110)
        Me.PathH_2.Name = "PathH_2"
        Me.PathH_2.Size = New System.Drawing.Size(16, 20)
        Me.PathH_2.TabIndex = 0
        '
        'PathH_3
        '
        Me.PathH_3.DecimalPlaces = 2
        Me.PathH_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.PathH_3.Location = New System.Drawing.Point(73, 110)
        Me.PathH_3.Name = "PathH_3"
        Me.PathH_3.Size = New System.Drawing.Size(16, 20)
        Me.PathH_3.TabIndex = 0
        '
        'CheckBox4
        '
        Me.CheckBox4.Checked = True
        Me.CheckBox4.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox4.Location = New System.Drawing.Point(8, 216)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(120, 16)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "Draw Path Outline"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.btn_color_conveyor)
        Me.GroupBox2.Controls.Add(Me.SH_2)
        Me.GroupBox2.Controls.Add(Me.SH_3)
        Me.GroupBox2.Controls.Add(Me.SH_1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(160, 96)
        Me.GroupBox2.TabIndex = 0
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Solid Defaults"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(88, 42)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 16)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "SolidH"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_color_conveyor
        '
        Me.btn_color_conveyor.BackColor = System.Drawing.Color.Yellow
        Me.btn_color_conveyor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_color_conveyor.Location = New System.Drawing.Point(8, 16)
        Me.btn_color_conveyor.Name = "btn_color_conveyor"
        Me.btn_color_conveyor.Size = New System.Drawing.Size(144, 16)
        Me.btn_color_conveyor.TabIndex = 1
        Me.btn_color_conveyor.Tag = "solid"
        Me.btn_color_conveyor.UseVisualStyleBackColor = False
        '
        'SH_2
        '
        Me.SH_2.DecimalPlaces = 2
        Me.SH_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.SH_2.Location = New System.Drawing.Point(56, 40)
        Me.SH_2.Name = "SH_2"
        Me.SH_2.Size = New System.Drawing.Size(16, 20)
        Me.SH_2.TabIndex = 0
        '
        'SH_3
        '
        Me.SH_3.DecimalPlaces = 2
        Me.SH_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.SH_3.Location = New System.Drawing.Point(72, 40)
        Me.SH_3.Name = "SH_3"
        Me.SH_3.Size = New System.Drawing.Size(16, 20)
        Me.SH_3.TabIndex = 0
        '
        'SH_1
        '
        Me.SH_1.DecimalPlaces = 2
        Me.SH_1.Location = New System.Drawing.Point(8, 40)
        Me.SH_1.Name = "SH_1"
        Me.SH_1.Size = New System.Drawing.Size(48, 20)
        Me.SH_1.TabIndex = 0
        Me.SH_1.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.btn_color_curbing)
        Me.GroupBox3.Controls.Add(Me.CW_1)
        Me.GroupBox3.Controls.Add(Me.CW_2)
        Me.GroupBox3.Controls.Add(Me.CW_3)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.CH_1)
        Me.GroupBox3.Controls.Add(Me.CH_2)
        Me.GroupBox3.Controls.Add(Me.CH_3)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 104)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(160, 120)
        Me.GroupBox3.TabIndex = 0
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Curbing Defaults"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(88, 42)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "CurbingW"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_color_curbing
        '
        Me.btn_color_curbing.BackColor = System.Drawing.Color.Silver
        Me.btn_color_curbing.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_color_curbing.Location = New System.Drawing.Point(8, 16)
        Me.btn_color_curbing.Name = "btn_color_curbing"
        Me.btn_color_curbing.Size = New System.Drawing.Size(144, 16)
        Me.btn_color_curbing.TabIndex = 1
        Me.btn_color_curbing.Tag = "curbing"
        Me.btn_color_curbing.UseVisualStyleBackColor = False
        '
        'CW_1
        '
        Me.CW_1.DecimalPlaces = 2
        Me.CW_1.Location = New System.Drawing.Point(8, 40)
        Me.CW_1.Name = "CW_1"
        Me.CW_1.Size = New System.Drawing.Size(48, 20)
        Me.CW_1.TabIndex = 0
        '
        'CW_2
        '
        Me.CW_2.DecimalPlaces = 2
        Me.CW_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.CW_2.Location = New System.Drawing.Point(56, 40)
        Me.CW_2.Name = "CW_2"
        Me.CW_2.Size = New System.Drawing.Size(16, 20)
        Me.CW_2.TabIndex = 0
        '
        'CW_3
        '
        Me.CW_3.DecimalPlaces = 2
        Me.CW_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.CW_3.Location = New System.Drawing.Point(72, 40)
        Me.CW_3.Name = "CW_3"
        Me.CW_3.Size = New System.Drawing.Size(16, 20)
        Me.CW_3.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(88, 66)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 16)
        Me.Label4.TabIndex = 2
        Me.Label4.Text = "CurbingH"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CH_1
        '
        Me.CH_1.DecimalPlaces = 2
        Me.CH_1.Location = New System.Drawing.Point(8, 64)
        Me.CH_1.Name = "CH_1"
        Me.CH_1.Size = New System.Drawing.Size(48, 20)
        Me.CH_1.TabIndex = 0
        '
        'CH_2
        '
        Me.CH_2.DecimalPlaces = 2
        Me.CH_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.CH_2.Location = New System.Drawing.Point(56, 64)
        Me.CH_2.Name = "CH_2"
        Me.CH_2.Size = New System.Drawing.Size(16, 20)
        Me.CH_2.TabIndex = 0
        '
        'CH_3
        '
        Me.CH_3.DecimalPlaces = 2
        Me.CH_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.CH_3.Location = New System.Drawing.Point(72, 64)
        Me.CH_3.Name = "CH_3"
        Me.CH_3.Size = New System.Drawing.Size(16, 20)
        Me.CH_3.TabIndex = 0
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Controls.Add(Me.btn_color_legs)
        Me.GroupBox4.Controls.Add(Me.LW_1)
        Me.GroupBox4.Controls.Add(Me.LW_2)
        Me.GroupBox4.Controls.Add(Me.LW_3)
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.LL_1)
        Me.GroupBox4.Controls.Add(Me.LL_2)
        Me.GroupBox4.Controls.Add(Me.LL_3)
        Me.GroupBox4.Controls.Add(Me.LI_1)
        Me.GroupBox4.Controls.Add(Me.LI_2)
        Me.GroupBox4.Controls.Add(Me.LI_3)
        Me.GroupBox4.Controls.Add(Me.Label14)
        Me.GroupBox4.Location = New System.Drawing.Point(8, 224)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(160, 120)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Leg Defaults"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(88, 42)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 16)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "LegW"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_color_legs
        '
        Me.btn_color_legs.BackColor = System.Drawing.Color.Gray
        Me.btn_color_legs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_color_legs.Location = New System.Drawing.Point(8, 16)
        Me.btn_color_legs.Name = "btn_color_legs"
        Me.btn_color_legs.Size = New System.Drawing.Size(144, 16)
        Me.btn_color_legs.TabIndex = 1
        Me.btn_color_legs.Tag = "leg"
        Me.btn_color_legs.UseVisualStyleBackColor = False
        '
        'LW_1
        '
        Me.LW_1.DecimalPlaces = 2
        Me.LW_1.Location = New System.Drawing.Point(8, 40)
        Me.LW_1.Name = "LW_1"
        Me.LW_1.Size = New System.Drawing.Size(48, 20)
        Me.LW_1.TabIndex = 0
        '
        'LW_2
        '
        Me.LW_2.DecimalPlaces = 2
        Me.LW_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.LW_2.Location = New System.Drawing.Point(56, 40)
        Me.LW_2.Name = "LW_2"
        Me.LW_2.Size = New System.Drawing.Size(16, 20)
        Me.LW_2.TabIndex = 0
        '
        'LW_3
        '
        Me.LW_3.DecimalPlaces = 2
        Me.LW_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.LW_3.Location = New System.Drawing.Point(72, 40)
        Me.LW_3.Name = "LW_3"
        Me.LW_3.Size = New System.Drawing.Size(16, 20)
        Me.LW_3.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(88, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 16)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "LegL"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LL_1
        '
        Me.LL_1.DecimalPlaces = 2
        Me.LL_1.Location = New System.Drawing.Point(8, 64)
        Me.LL_1.Name = "LL_1"
        Me.LL_1.Size = New System.Drawing.Size(48, 20)
        Me.LL_1.TabIndex = 0
        '
        'LL_2
        '
        Me.LL_2.DecimalPlaces = 2
        Me.LL_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.LL_2.Location = New System.Drawing.Point(56, 64)
        Me.LL_2.Name = "LL_2"
        Me.LL_2.Size = New System.Drawing.Size(16, 20)
        Me.LL_2.TabIndex = 0
        '
        'LL_3
        '
        Me.LL_3.DecimalPlaces = 2
        Me.LL_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.LL_3.Location = New System.Drawing.Point(72, 64)
        Me.LL_3.Name = "LL_3"
        Me.LL_3.Size = New System.Drawing.Size(16, 20)
        Me.LL_3.TabIndex = 0
        '
        'LI_1
        '
        Me.LI_1.DecimalPlaces = 2
        Me.LI_1.Location = New System.Drawing.Point(8, 88)
        Me.LI_1.Name = "LI_1"
        Me.LI_1.Size = New System.Drawing.Size(48, 20)
        Me.LI_1.TabIndex = 0
        Me.LI_1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'LI_2
        '
        Me.LI_2.DecimalPlaces = 2
        Me.LI_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.LI_2.Location = New System.Drawing.Point(56, 88)
        Me.LI_2.Name = "LI_2"
        Me.LI_2.Size = New System.Drawing.Size(16, 20)
        Me.LI_2.TabIndex = 0
        Me.LI_2.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'LI_3
        '
        Me.LI_3.DecimalPlaces = 2
        Me.LI_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.LI_3.Location = New System.Drawing.Point(72, 88)
        Me.LI_3.Name = "LI_3"
        Me.LI_3.Size = New System.Drawing.Size(16, 20)
        Me.LI_3.TabIndex = 0
        Me.LI_3.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.Location = New System.Drawing.Point(88, 90)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(56, 16)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "Interval"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.btn_color_rollers)
        Me.GroupBox5.Controls.Add(Me.RL_1)
        Me.GroupBox5.Controls.Add(Me.RL_2)
        Me.GroupBox5.Controls.Add(Me.RL_3)
        Me.GroupBox5.Controls.Add(Me.Label8)
        Me.GroupBox5.Controls.Add(Me.RH_1)
        Me.GroupBox5.Controls.Add(Me.RH_2)
        Me.GroupBox5.Controls.Add(Me.RH_3)
        Me.GroupBox5.Controls.Add(Me.RI_1)
        Me.GroupBox5.Controls.Add(Me.RI_2)
        Me.GroupBox5.Controls.Add(Me.RI_3)
        Me.GroupBox5.Controls.Add(Me.Label13)
        Me.GroupBox5.Location = New System.Drawing.Point(8, 344)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(160, 120)
        Me.GroupBox5.TabIndex = 0
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Roller Defaults"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(88, 40)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 16)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "RollerL"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_color_rollers
        '
        Me.btn_color_rollers.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btn_color_rollers.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btn_color_rollers.Location = New System.Drawing.Point(8, 16)
        Me.btn_color_rollers.Name = "btn_color_rollers"
        Me.btn_color_rollers.Size = New System.Drawing.Size(144, 16)
        Me.btn_color_rollers.TabIndex = 1
        Me.btn_color_rollers.Tag = "roller"
        Me.btn_color_rollers.UseVisualStyleBackColor = False
        '
        'RL_1
        '
        Me.RL_1.DecimalPlaces = 2
        Me.RL_1.Location = New System.Drawing.Point(8, 40)
        Me.RL_1.Name = "RL_1"
        Me.RL_1.Size = New System.Drawing.Size(48, 20)
        Me.RL_1.TabIndex = 0
        '
        'RL_2
        '
        Me.RL_2.DecimalPlaces = 2
        Me.RL_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RL_2.Location = New System.Drawing.Point(56, 40)
        Me.RL_2.Name = "RL_2"
        Me.RL_2.Size = New System.Drawing.Size(16, 20)
        Me.RL_2.TabIndex = 0
        '
        'RL_3
        '
        Me.RL_3.DecimalPlaces = 2
        Me.RL_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.RL_3.Location = New System.Drawing.Point(72, 40)
        Me.RL_3.Name = "RL_3"
        Me.RL_3.Size = New System.Drawing.Size(16, 20)
        Me.RL_3.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(88, 64)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(56, 16)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "RollerH"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'RH_1
        '
        Me.RH_1.DecimalPlaces = 2
        Me.RH_1.Location = New System.Drawing.Point(8, 64)
        Me.RH_1.Name = "RH_1"
        Me.RH_1.Size = New System.Drawing.Size(48, 20)
        Me.RH_1.TabIndex = 0
        '
        'RH_2
        '
        Me.RH_2.DecimalPlaces = 2
        Me.RH_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RH_2.Location = New System.Drawing.Point(56, 64)
        Me.RH_2.Name = "RH_2"
        Me.RH_2.Size = New System.Drawing.Size(16, 20)
        Me.RH_2.TabIndex = 0
        '
        'RH_3
        '
        Me.RH_3.DecimalPlaces = 2
        Me.RH_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.RH_3.Location = New System.Drawing.Point(72, 64)
        Me.RH_3.Name = "RH_3"
        Me.RH_3.Size = New System.Drawing.Size(16, 20)
        Me.RH_3.TabIndex = 0
        '
        'RI_1
        '
        Me.RI_1.DecimalPlaces = 2
        Me.RI_1.Location = New System.Drawing.Point(8, 88)
        Me.RI_1.Name = "RI_1"
        Me.RI_1.Size = New System.Drawing.Size(48, 20)
        Me.RI_1.TabIndex = 0
        Me.RI_1.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'RI_2
        '
        Me.RI_2.DecimalPlaces = 2
        Me.RI_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.RI_2.Location = New System.Drawing.Point(56, 88)
        Me.RI_2.Name = "RI_2"
        Me.RI_2.Size = New System.Drawing.Size(16, 20)
        Me.RI_2.TabIndex = 0
        Me.RI_2.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'RI_3
        '
        Me.RI_3.DecimalPlaces = 2
        Me.RI_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.RI_3.Location = New System.Drawing.Point(72, 88)
        Me.RI_3.Name = "RI_3"
        Me.RI_3.Size = New System.Drawing.Size(16, 20)
        Me.RI_3.TabIndex = 0
        Me.RI_3.Value = New Decimal(New Integer() {5, 0, 0, 65536})
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(88, 88)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(56, 16)
        Me.Label13.TabIndex = 2
        Me.Label13.Text = "Interval"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btn_oksave
        '
        Me.btn_oksave.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btn_oksave.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btn_oksave.Location = New System.Drawing.Point(256, 475)
        Me.btn_oksave.Name = "btn_oksave"
        Me.btn_oksave.Size = New System.Drawing.Size(80, 24)
        Me.btn_oksave.TabIndex = 1
        Me.btn_oksave.Text = "Ok, Save"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.chk_drawfloor)
        Me.GroupBox6.Controls.Add(Me.Button10)
        Me.GroupBox6.Controls.Add(Me.Button9)
        Me.GroupBox6.Controls.Add(Me.chk_makefloorsolid)
        Me.GroupBox6.Location = New System.Drawing.Point(176, 258)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(160, 110)
        Me.GroupBox6.TabIndex = 0
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Viewer Defaults"
        '
        'chk_drawfloor
        '
        Me.chk_drawfloor.BackColor = System.Drawing.Color.Transparent
        Me.chk_drawfloor.Location = New System.Drawing.Point(8, 42)
        Me.chk_drawfloor.Name = "chk_drawfloor"
        Me.chk_drawfloor.Size = New System.Drawing.Size(77, 16)
        Me.chk_drawfloor.TabIndex = 0
        Me.chk_drawfloor.Text = "Draw Floor"
        Me.chk_drawfloor.UseVisualStyleBackColor = False
        '
        'Button10
        '
        Me.Button10.BackColor = My.MySettings.Default.dtrBackColor
        Me.Button10.DataBindings.Add(New System.Windows.Forms.Binding("BackColor", My.MySettings.Default, "dtrBackColor", True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged))
        Me.Button10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button10.Location = New System.Drawing.Point(8, 16)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(144, 16)
        Me.Button10.TabIndex = 1
        Me.Button10.Tag = "background"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Button9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button9.Location = New System.Drawing.Point(6, 86)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(144, 16)
        Me.Button9.TabIndex = 1
        Me.Button9.Tag = "floor"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'chk_makefloorsolid
        '
        Me.chk_makefloorsolid.BackColor = System.Drawing.Color.Transparent
        Me.chk_makefloorsolid.Location = New System.Drawing.Point(8, 64)
        Me.chk_makefloorsolid.Name = "chk_makefloorsolid"
        Me.chk_makefloorsolid.Size = New System.Drawing.Size(104, 16)
        Me.chk_makefloorsolid.TabIndex = 0
        Me.chk_makefloorsolid.Text = "Make floor solid"
        Me.chk_makefloorsolid.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button7.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button7.Location = New System.Drawing.Point(176, 475)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(80, 24)
        Me.Button7.TabIndex = 1
        Me.Button7.Text = "Cancel"
        '
        'Button8
        '
        Me.Button8.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.Button8.Location = New System.Drawing.Point(8, 475)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(160, 24)
        Me.Button8.TabIndex = 1
        Me.Button8.Text = "Restore Defaults"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.chk_retainwindow)
        Me.GroupBox8.Controls.Add(Me.chk_loadlastfile)
        Me.GroupBox8.Location = New System.Drawing.Point(176, 374)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(160, 90)
        Me.GroupBox8.TabIndex = 0
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "On Startup"
        '
        'chk_retainwindow
        '
        Me.chk_retainwindow.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_retainwindow.Checked = True
        Me.chk_retainwindow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_retainwindow.Location = New System.Drawing.Point(8, 24)
        Me.chk_retainwindow.Name = "chk_retainwindow"
        Me.chk_retainwindow.Size = New System.Drawing.Size(144, 16)
        Me.chk_retainwindow.TabIndex = 0
        Me.chk_retainwindow.Text = "Retain Window size"
        '
        'chk_loadlastfile
        '
        Me.chk_loadlastfile.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chk_loadlastfile.Checked = True
        Me.chk_loadlastfile.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chk_loadlastfile.Location = New System.Drawing.Point(8, 46)
        Me.chk_loadlastfile.Name = "chk_loadlastfile"
        Me.chk_loadlastfile.Size = New System.Drawing.Size(144, 16)
        Me.chk_loadlastfile.TabIndex = 0
        Me.chk_loadlastfile.Text = "Load last file"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem1})
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 0
        Me.MenuItem1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem3, Me.MenuItem4})
        Me.MenuItem1.Text = "File"
        Me.MenuItem1.Visible = False
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        Me.MenuItem2.Text = "Open"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 1
        Me.MenuItem3.Text = "Save As"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 2
        Me.MenuItem4.Text = "Exit"
        '
        'frm_preferences
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(344, 502)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.btn_oksave)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox8)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Menu = Me.MainMenu1
        Me.Name = "frm_preferences"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Preferences"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathW_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathW_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathW_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathL_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathL_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathL_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arrow_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Shad_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Arrow_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathH_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Shad_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Shad_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathH_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PathH_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.SH_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SH_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.SH_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.CW_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CW_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CW_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CH_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CH_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CH_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.LW_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LW_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LW_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LL_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LL_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LL_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LI_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LI_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LI_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.RL_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RL_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RL_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RH_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RH_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RH_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RI_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RI_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RI_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents PathW_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathW_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathW_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathL_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathL_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathL_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathH_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathH_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PathH_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents chk_drawfloor As System.Windows.Forms.CheckBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents chk_makefloorsolid As System.Windows.Forms.CheckBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents chk_loadlastfile As System.Windows.Forms.CheckBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Shad_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Shad_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Shad_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Arrow_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Arrow_2 As System.Windows.Forms.NumericUpDown
End Class
