Imports System.ComponentModel

Partial Public Class APSelectEncodingFormat
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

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

    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents lblNotice As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdoUTF8 As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUTF16 As System.Windows.Forms.RadioButton
    Friend WithEvents cmdHelp As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rdoZalvaNexAP As System.Windows.Forms.RadioButton
    Friend WithEvents rdoBoth As System.Windows.Forms.RadioButton
    Friend WithEvents rdoAutoMod As System.Windows.Forms.RadioButton

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APSelectEncodingFormat))
        Me.cmdOK = New System.Windows.Forms.Button
        Me.lblNotice = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.rdoUTF16 = New System.Windows.Forms.RadioButton
        Me.rdoUTF8 = New System.Windows.Forms.RadioButton
        Me.cmdHelp = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.rdoZalvaNexAP = New System.Windows.Forms.RadioButton
        Me.rdoBoth = New System.Windows.Forms.RadioButton
        Me.rdoAutoMod = New System.Windows.Forms.RadioButton
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.Enabled = False
        Me.cmdOK.Location = New System.Drawing.Point(344, 304)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "OK"
        '
        'lblNotice
        '
        Me.lblNotice.Location = New System.Drawing.Point(8, 16)
        Me.lblNotice.Name = "lblNotice"
        Me.lblNotice.Size = New System.Drawing.Size(400, 128)
        Me.lblNotice.TabIndex = 1
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdoUTF16)
        Me.GroupBox1.Controls.Add(Me.rdoUTF8)
        Me.GroupBox1.Controls.Add(Me.lblNotice)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 96)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(416, 200)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select the Default Output File Format for ZalvaNex AP:"
        '
        'rdoUTF16
        '
        Me.rdoUTF16.Checked = True
        Me.rdoUTF16.Location = New System.Drawing.Point(8, 168)
        Me.rdoUTF16.Name = "rdoUTF16"
        Me.rdoUTF16.Size = New System.Drawing.Size(320, 24)
        Me.rdoUTF16.TabIndex = 1
        Me.rdoUTF16.TabStop = True
        Me.rdoUTF16.Text = "UTF-16 Little Endian"
        '
        'rdoUTF8
        '
        Me.rdoUTF8.Location = New System.Drawing.Point(8, 144)
        Me.rdoUTF8.Name = "rdoUTF8"
        Me.rdoUTF8.Size = New System.Drawing.Size(320, 24)
        Me.rdoUTF8.TabIndex = 0
        Me.rdoUTF8.Text = "UTF-8"
        '
        'cmdHelp
        '
        Me.cmdHelp.Location = New System.Drawing.Point(264, 304)
        Me.cmdHelp.Name = "cmdHelp"
        Me.cmdHelp.TabIndex = 3
        Me.cmdHelp.Text = "Help"
        Me.cmdHelp.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.rdoAutoMod)
        Me.GroupBox2.Controls.Add(Me.rdoBoth)
        Me.GroupBox2.Controls.Add(Me.rdoZalvaNexAP)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 8)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(416, 72)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select Application"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(248, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "This SimController will be used for:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'rdoZalvaNexAP
        '
        Me.rdoZalvaNexAP.Location = New System.Drawing.Point(8, 40)
        Me.rdoZalvaNexAP.Name = "rdoZalvaNexAP"
        Me.rdoZalvaNexAP.TabIndex = 1
        Me.rdoZalvaNexAP.Text = "ZalvaNex AP"
        '
        'rdoBoth
        '
        Me.rdoBoth.Checked = True
        Me.rdoBoth.Location = New System.Drawing.Point(192, 40)
        Me.rdoBoth.Name = "rdoBoth"
        Me.rdoBoth.Size = New System.Drawing.Size(200, 24)
        Me.rdoBoth.TabIndex = 2
        Me.rdoBoth.TabStop = True
        Me.rdoBoth.Text = "Both ZalvaNex AP and AutoMod"
        '
        'rdoAutoMod
        '
        Me.rdoAutoMod.Location = New System.Drawing.Point(112, 40)
        Me.rdoAutoMod.Name = "rdoAutoMod"
        Me.rdoAutoMod.Size = New System.Drawing.Size(72, 24)
        Me.rdoAutoMod.TabIndex = 3
        Me.rdoAutoMod.Text = "AutoMod"
        '
        'APSelectEncodingFormat
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(432, 336)
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.cmdHelp)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmdOK)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "APSelectEncodingFormat"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SimController - Select Application"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
