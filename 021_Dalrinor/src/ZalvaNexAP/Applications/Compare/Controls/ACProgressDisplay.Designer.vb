Option Strict Off
Option Explicit On
Namespace ZalvaNexAP.Applications.Compare.Controls
Partial Class ACProgressDisplay
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblEntityName As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblFName2 As System.Windows.Forms.Label
    Friend WithEvents lblFName1 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents BuildProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents ReadProgress1 As System.Windows.Forms.ProgressBar
    Friend WithEvents ReadProgress2 As System.Windows.Forms.ProgressBar
    Friend WithEvents GenerateProgress As System.Windows.Forms.ProgressBar
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.BuildProgress = New System.Windows.Forms.ProgressBar
        Me.GenerateProgress = New System.Windows.Forms.ProgressBar
        Me.ReadProgress2 = New System.Windows.Forms.ProgressBar
        Me.ReadProgress1 = New System.Windows.Forms.ProgressBar
        Me.lblFName1 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lblEntityName = New System.Windows.Forms.Label
        Me.lblFName2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.BuildProgress)
        Me.GroupBox1.Controls.Add(Me.GenerateProgress)
        Me.GroupBox1.Controls.Add(Me.ReadProgress2)
        Me.GroupBox1.Controls.Add(Me.ReadProgress1)
        Me.GroupBox1.Controls.Add(Me.lblFName1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.lblEntityName)
        Me.GroupBox1.Controls.Add(Me.lblFName2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Location = New System.Drawing.Point(16, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(408, 192)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "ZalvaNex AP Compare Progress"
        '
        'BuildProgress
        '
        Me.BuildProgress.Location = New System.Drawing.Point(8, 160)
        Me.BuildProgress.Name = "BuildProgress"
        Me.BuildProgress.Size = New System.Drawing.Size(392, 15)
        Me.BuildProgress.TabIndex = 22
        '
        'GenerateProgress
        '
        Me.GenerateProgress.Location = New System.Drawing.Point(8, 120)
        Me.GenerateProgress.Name = "GenerateProgress"
        Me.GenerateProgress.Size = New System.Drawing.Size(392, 15)
        Me.GenerateProgress.TabIndex = 25
        '
        'ReadProgress2
        '
        Me.ReadProgress2.Location = New System.Drawing.Point(8, 80)
        Me.ReadProgress2.Name = "ReadProgress2"
        Me.ReadProgress2.Size = New System.Drawing.Size(392, 15)
        Me.ReadProgress2.TabIndex = 24
        '
        'ReadProgress1
        '
        Me.ReadProgress1.Location = New System.Drawing.Point(8, 40)
        Me.ReadProgress1.Name = "ReadProgress1"
        Me.ReadProgress1.Size = New System.Drawing.Size(392, 15)
        Me.ReadProgress1.TabIndex = 23
        '
        'lblFName1
        '
        Me.lblFName1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFName1.Location = New System.Drawing.Point(80, 24)
        Me.lblFName1.Name = "lblFName1"
        Me.lblFName1.Size = New System.Drawing.Size(312, 16)
        Me.lblFName1.TabIndex = 21
        Me.lblFName1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 24)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 20
        Me.Label5.Text = "Reading File:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblEntityName
        '
        Me.lblEntityName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEntityName.Location = New System.Drawing.Point(144, 104)
        Me.lblEntityName.Name = "lblEntityName"
        Me.lblEntityName.Size = New System.Drawing.Size(248, 16)
        Me.lblEntityName.TabIndex = 18
        Me.lblEntityName.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblFName2
        '
        Me.lblFName2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFName2.Location = New System.Drawing.Point(80, 64)
        Me.lblFName2.Name = "lblFName2"
        Me.lblFName2.Size = New System.Drawing.Size(312, 16)
        Me.lblFName2.TabIndex = 17
        Me.lblFName2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 104)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 16)
        Me.Label3.TabIndex = 15
        Me.Label3.Text = "Generating Compare Data:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 144)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 16)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Building Data Table:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 64)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Reading File:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'ACProgressDisplay
        '
        Me.Controls.Add(Me.GroupBox1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ACProgressDisplay"
        Me.Size = New System.Drawing.Size(440, 256)
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
