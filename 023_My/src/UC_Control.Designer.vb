Partial Class UC_Control
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Public WithEvents N1_2 As System.Windows.Forms.NumericUpDown
    Public WithEvents N1_3 As System.Windows.Forms.NumericUpDown
    Public WithEvents N2_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CheckBox8 As System.Windows.Forms.CheckBox
    Public WithEvents N2_2 As System.Windows.Forms.NumericUpDown
    Public WithEvents N2_1 As System.Windows.Forms.NumericUpDown
    Public WithEvents N3_1 As System.Windows.Forms.NumericUpDown
    Public WithEvents N3_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Public WithEvents N3_2 As System.Windows.Forms.NumericUpDown
    Public WithEvents N4_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Public WithEvents N4_3 As System.Windows.Forms.NumericUpDown
    Public WithEvents N4_1 As System.Windows.Forms.NumericUpDown
    Public WithEvents N5_1 As System.Windows.Forms.NumericUpDown
    Public WithEvents N5_3 As System.Windows.Forms.NumericUpDown
    Public WithEvents N1_1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Public WithEvents N5_2 As System.Windows.Forms.NumericUpDown
    Public WithEvents N6_1 As System.Windows.Forms.NumericUpDown
    Public WithEvents N6_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Public WithEvents N6_2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Public WithEvents N7_2 As System.Windows.Forms.NumericUpDown
    Public WithEvents N7_1 As System.Windows.Forms.NumericUpDown
    Public WithEvents N7_3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.N1_2 = New System.Windows.Forms.NumericUpDown()
        Me.N1_3 = New System.Windows.Forms.NumericUpDown()
        Me.N2_3 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.N2_2 = New System.Windows.Forms.NumericUpDown()
        Me.N2_1 = New System.Windows.Forms.NumericUpDown()
        Me.N3_1 = New System.Windows.Forms.NumericUpDown()
        Me.N3_3 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.N3_2 = New System.Windows.Forms.NumericUpDown()
        Me.N4_2 = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.N4_3 = New System.Windows.Forms.NumericUpDown()
        Me.N4_1 = New System.Windows.Forms.NumericUpDown()
        Me.N5_1 = New System.Windows.Forms.NumericUpDown()
        Me.N5_3 = New System.Windows.Forms.NumericUpDown()
        Me.N1_1 = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.N5_2 = New System.Windows.Forms.NumericUpDown()
        Me.N6_1 = New System.Windows.Forms.NumericUpDown()
        Me.N6_3 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.N6_2 = New System.Windows.Forms.NumericUpDown()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.N7_2 = New System.Windows.Forms.NumericUpDown()
        Me.N7_1 = New System.Windows.Forms.NumericUpDown()
        Me.N7_3 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        CType(Me.N1_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N1_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N2_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N2_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N2_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N3_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N3_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N3_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N4_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N4_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N4_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N5_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N5_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N5_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N6_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N6_3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N6_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N7_2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N7_1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N7_3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'N1_2
        '
        Me.N1_2.DecimalPlaces = 3
        Me.N1_2.Enabled = False
        Me.N1_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N1_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N1_2.Location = New System.Drawing.Point(57, 82)
        Me.N1_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N1_2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N1_2.Name = "N1_2"
        Me.N1_2.Size = New System.Drawing.Size(18, 20)
        Me.N1_2.TabIndex = 44
        Me.N1_2.Tag = "2"
        Me.N1_2.Visible = False
        '
        'N1_3
        '
        Me.N1_3.DecimalPlaces = 3
        Me.N1_3.Enabled = False
        Me.N1_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N1_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N1_3.Location = New System.Drawing.Point(76, 82)
        Me.N1_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N1_3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N1_3.Name = "N1_3"
        Me.N1_3.Size = New System.Drawing.Size(18, 20)
        Me.N1_3.TabIndex = 45
        Me.N1_3.Tag = "3"
        Me.N1_3.Visible = False
        '
        'N2_3
        '
        Me.N2_3.DecimalPlaces = 3
        Me.N2_3.Enabled = False
        Me.N2_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N2_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N2_3.Location = New System.Drawing.Point(76, 106)
        Me.N2_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N2_3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N2_3.Name = "N2_3"
        Me.N2_3.Size = New System.Drawing.Size(18, 20)
        Me.N2_3.TabIndex = 46
        Me.N2_3.Tag = "3"
        Me.N2_3.Visible = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(94, 106)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 24)
        Me.Label2.TabIndex = 57
        Me.Label2.Text = "-"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label2.Visible = False
        '
        'N2_2
        '
        Me.N2_2.DecimalPlaces = 3
        Me.N2_2.Enabled = False
        Me.N2_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N2_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N2_2.Location = New System.Drawing.Point(57, 106)
        Me.N2_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N2_2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N2_2.Name = "N2_2"
        Me.N2_2.Size = New System.Drawing.Size(18, 20)
        Me.N2_2.TabIndex = 41
        Me.N2_2.Tag = "2"
        Me.N2_2.Visible = False
        '
        'N2_1
        '
        Me.N2_1.DecimalPlaces = 2
        Me.N2_1.Enabled = False
        Me.N2_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N2_1.Location = New System.Drawing.Point(8, 106)
        Me.N2_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N2_1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N2_1.Name = "N2_1"
        Me.N2_1.Size = New System.Drawing.Size(48, 20)
        Me.N2_1.TabIndex = 42
        Me.N2_1.Tag = "1"
        Me.N2_1.Visible = False
        '
        'N3_1
        '
        Me.N3_1.DecimalPlaces = 2
        Me.N3_1.Enabled = False
        Me.N3_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N3_1.Location = New System.Drawing.Point(8, 130)
        Me.N3_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N3_1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N3_1.Name = "N3_1"
        Me.N3_1.Size = New System.Drawing.Size(48, 20)
        Me.N3_1.TabIndex = 43
        Me.N3_1.Tag = "1"
        Me.N3_1.Visible = False
        '
        'N3_3
        '
        Me.N3_3.DecimalPlaces = 3
        Me.N3_3.Enabled = False
        Me.N3_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N3_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N3_3.Location = New System.Drawing.Point(76, 130)
        Me.N3_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N3_3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N3_3.Name = "N3_3"
        Me.N3_3.Size = New System.Drawing.Size(18, 20)
        Me.N3_3.TabIndex = 47
        Me.N3_3.Tag = "3"
        Me.N3_3.Visible = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(94, 130)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 24)
        Me.Label3.TabIndex = 54
        Me.Label3.Text = "-"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label3.Visible = False
        '
        'N3_2
        '
        Me.N3_2.DecimalPlaces = 3
        Me.N3_2.Enabled = False
        Me.N3_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N3_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N3_2.Location = New System.Drawing.Point(57, 130)
        Me.N3_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N3_2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N3_2.Name = "N3_2"
        Me.N3_2.Size = New System.Drawing.Size(18, 20)
        Me.N3_2.TabIndex = 48
        Me.N3_2.Tag = "2"
        Me.N3_2.Visible = False
        '
        'N4_2
        '
        Me.N4_2.DecimalPlaces = 3
        Me.N4_2.Enabled = False
        Me.N4_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N4_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N4_2.Location = New System.Drawing.Point(57, 154)
        Me.N4_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N4_2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N4_2.Name = "N4_2"
        Me.N4_2.Size = New System.Drawing.Size(18, 20)
        Me.N4_2.TabIndex = 49
        Me.N4_2.Tag = "2"
        Me.N4_2.Visible = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(94, 154)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 24)
        Me.Label4.TabIndex = 52
        Me.Label4.Text = "-"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label4.Visible = False
        '
        'N4_3
        '
        Me.N4_3.DecimalPlaces = 3
        Me.N4_3.Enabled = False
        Me.N4_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N4_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N4_3.Location = New System.Drawing.Point(76, 154)
        Me.N4_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N4_3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N4_3.Name = "N4_3"
        Me.N4_3.Size = New System.Drawing.Size(18, 20)
        Me.N4_3.TabIndex = 50
        Me.N4_3.Tag = "3"
        Me.N4_3.Visible = False
        '
        'N4_1
        '
        Me.N4_1.DecimalPlaces = 2
        Me.N4_1.Enabled = False
        Me.N4_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N4_1.Location = New System.Drawing.Point(8, 154)
        Me.N4_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N4_1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N4_1.Name = "N4_1"
        Me.N4_1.Size = New System.Drawing.Size(48, 20)
        Me.N4_1.TabIndex = 40
        Me.N4_1.Tag = "1"
        Me.N4_1.Visible = False
        '
        'N5_1
        '
        Me.N5_1.DecimalPlaces = 2
        Me.N5_1.Enabled = False
        Me.N5_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N5_1.Location = New System.Drawing.Point(8, 178)
        Me.N5_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N5_1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N5_1.Name = "N5_1"
        Me.N5_1.Size = New System.Drawing.Size(48, 20)
        Me.N5_1.TabIndex = 30
        Me.N5_1.Tag = "1"
        Me.N5_1.Visible = False
        '
        'N5_3
        '
        Me.N5_3.DecimalPlaces = 3
        Me.N5_3.Enabled = False
        Me.N5_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N5_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N5_3.Location = New System.Drawing.Point(76, 178)
        Me.N5_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N5_3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N5_3.Name = "N5_3"
        Me.N5_3.Size = New System.Drawing.Size(18, 20)
        Me.N5_3.TabIndex = 31
        Me.N5_3.Tag = "3"
        Me.N5_3.Visible = False
        '
        'N1_1
        '
        Me.N1_1.DecimalPlaces = 2
        Me.N1_1.Enabled = False
        Me.N1_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N1_1.Location = New System.Drawing.Point(8, 82)
        Me.N1_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N1_1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N1_1.Name = "N1_1"
        Me.N1_1.Size = New System.Drawing.Size(48, 20)
        Me.N1_1.TabIndex = 32
        Me.N1_1.Tag = "1"
        Me.N1_1.Visible = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(94, 178)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(56, 24)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "-"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label5.Visible = False
        '
        'N5_2
        '
        Me.N5_2.DecimalPlaces = 3
        Me.N5_2.Enabled = False
        Me.N5_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N5_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N5_2.Location = New System.Drawing.Point(57, 178)
        Me.N5_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N5_2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N5_2.Name = "N5_2"
        Me.N5_2.Size = New System.Drawing.Size(18, 20)
        Me.N5_2.TabIndex = 27
        Me.N5_2.Tag = "2"
        Me.N5_2.Visible = False
        '
        'N6_1
        '
        Me.N6_1.DecimalPlaces = 2
        Me.N6_1.Enabled = False
        Me.N6_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N6_1.Location = New System.Drawing.Point(8, 202)
        Me.N6_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N6_1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N6_1.Name = "N6_1"
        Me.N6_1.Size = New System.Drawing.Size(48, 20)
        Me.N6_1.TabIndex = 28
        Me.N6_1.Tag = "1"
        Me.N6_1.Visible = False
        '
        'N6_3
        '
        Me.N6_3.DecimalPlaces = 3
        Me.N6_3.Enabled = False
        Me.N6_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N6_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N6_3.Location = New System.Drawing.Point(76, 202)
        Me.N6_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N6_3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N6_3.Name = "N6_3"
        Me.N6_3.Size = New System.Drawing.Size(18, 20)
        Me.N6_3.TabIndex = 29
        Me.N6_3.Tag = "3"
        Me.N6_3.Visible = False
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(94, 202)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(56, 24)
        Me.Label6.TabIndex = 55
        Me.Label6.Text = "-"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label6.Visible = False
        '
        'N6_2
        '
        Me.N6_2.DecimalPlaces = 3
        Me.N6_2.Enabled = False
        Me.N6_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N6_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N6_2.Location = New System.Drawing.Point(57, 202)
        Me.N6_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N6_2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N6_2.Name = "N6_2"
        Me.N6_2.Size = New System.Drawing.Size(18, 20)
        Me.N6_2.TabIndex = 33
        Me.N6_2.Tag = "2"
        Me.N6_2.Visible = False
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(94, 226)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 24)
        Me.Label7.TabIndex = 56
        Me.Label7.Text = "-"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label7.Visible = False
        '
        'N7_2
        '
        Me.N7_2.DecimalPlaces = 3
        Me.N7_2.Enabled = False
        Me.N7_2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N7_2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N7_2.Location = New System.Drawing.Point(57, 226)
        Me.N7_2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N7_2.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N7_2.Name = "N7_2"
        Me.N7_2.Size = New System.Drawing.Size(18, 20)
        Me.N7_2.TabIndex = 37
        Me.N7_2.Tag = "2"
        Me.N7_2.Visible = False
        '
        'N7_1
        '
        Me.N7_1.DecimalPlaces = 2
        Me.N7_1.Enabled = False
        Me.N7_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N7_1.Location = New System.Drawing.Point(8, 226)
        Me.N7_1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N7_1.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N7_1.Name = "N7_1"
        Me.N7_1.Size = New System.Drawing.Size(48, 20)
        Me.N7_1.TabIndex = 38
        Me.N7_1.Tag = "1"
        Me.N7_1.Visible = False
        '
        'N7_3
        '
        Me.N7_3.DecimalPlaces = 3
        Me.N7_3.Enabled = False
        Me.N7_3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N7_3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N7_3.Location = New System.Drawing.Point(76, 226)
        Me.N7_3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N7_3.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.N7_3.Name = "N7_3"
        Me.N7_3.Size = New System.Drawing.Size(18, 20)
        Me.N7_3.TabIndex = 39
        Me.N7_3.Tag = "3"
        Me.N7_3.Visible = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(94, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 24)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "-"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Visible = False
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(8, 269)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(76, 17)
        Me.CheckBox3.TabIndex = 64
        Me.CheckBox3.Tag = "right"
        Me.CheckBox3.Text = "Right Curb"
        Me.CheckBox3.Visible = False
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(8, 286)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(88, 17)
        Me.CheckBox4.TabIndex = 65
        Me.CheckBox4.Tag = "start"
        Me.CheckBox4.Text = "Curb on Start"
        Me.CheckBox4.Visible = False
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(8, 303)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(85, 17)
        Me.CheckBox5.TabIndex = 63
        Me.CheckBox5.Tag = "end"
        Me.CheckBox5.Text = "Curb on End"
        Me.CheckBox5.Visible = False
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(8, 319)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(74, 17)
        Me.CheckBox6.TabIndex = 60
        Me.CheckBox6.Tag = "twodimension"
        Me.CheckBox6.Text = "No Height"
        Me.CheckBox6.Visible = False
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(8, 252)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(69, 17)
        Me.CheckBox2.TabIndex = 62
        Me.CheckBox2.Tag = "left"
        Me.CheckBox2.Text = "Left Curb"
        Me.CheckBox2.Visible = False
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(8, 335)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(73, 17)
        Me.CheckBox7.TabIndex = 61
        Me.CheckBox7.Tag = "grounded"
        Me.CheckBox7.Text = "Grounded"
        Me.CheckBox7.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(8, 3)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(56, 17)
        Me.CheckBox1.TabIndex = 66
        Me.CheckBox1.Tag = "visible"
        Me.CheckBox1.Text = "Visible"
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(8, 351)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(54, 17)
        Me.CheckBox8.TabIndex = 67
        Me.CheckBox8.Tag = "break"
        Me.CheckBox8.Text = "Break"
        Me.CheckBox8.Visible = False
        '
        'UC_Control
        '
        Me.Controls.Add(Me.CheckBox8)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CheckBox3)
        Me.Controls.Add(Me.CheckBox4)
        Me.Controls.Add(Me.CheckBox5)
        Me.Controls.Add(Me.CheckBox6)
        Me.Controls.Add(Me.CheckBox2)
        Me.Controls.Add(Me.CheckBox7)
        Me.Controls.Add(Me.N1_2)
        Me.Controls.Add(Me.N1_3)
        Me.Controls.Add(Me.N2_3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.N2_2)
        Me.Controls.Add(Me.N2_1)
        Me.Controls.Add(Me.N3_1)
        Me.Controls.Add(Me.N3_3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.N3_2)
        Me.Controls.Add(Me.N4_2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.N4_3)
        Me.Controls.Add(Me.N4_1)
        Me.Controls.Add(Me.N5_1)
        Me.Controls.Add(Me.N5_3)
        Me.Controls.Add(Me.N1_1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.N5_2)
        Me.Controls.Add(Me.N6_1)
        Me.Controls.Add(Me.N6_3)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.N6_2)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.N7_2)
        Me.Controls.Add(Me.N7_1)
        Me.Controls.Add(Me.N7_3)
        Me.Name = "UC_Control"
        Me.Size = New System.Drawing.Size(152, 372)
        CType(Me.N1_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N1_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N2_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N2_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N2_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N3_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N3_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N3_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N4_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N4_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N4_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N5_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N5_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N1_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N5_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N6_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N6_3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N6_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N7_2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N7_1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N7_3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
