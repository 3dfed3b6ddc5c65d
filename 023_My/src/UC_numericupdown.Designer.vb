<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UC_numericupdown
    Inherits System.Windows.Forms.UserControl

    'UserControl переопределяет метод Dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Является обязательной для конструктора форм Windows Forms
    Private components As System.ComponentModel.IContainer

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.N2 = New System.Windows.Forms.NumericUpDown()
        Me.N3 = New System.Windows.Forms.NumericUpDown()
        Me.N1 = New System.Windows.Forms.NumericUpDown()
        CType(Me.N2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.N1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'N2
        '
        Me.N2.DecimalPlaces = 3
        Me.N2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N2.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.N2.Location = New System.Drawing.Point(50, 1)
        Me.N2.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N2.Name = "N2"
        Me.N2.Size = New System.Drawing.Size(18, 20)
        Me.N2.TabIndex = 47
        Me.N2.Tag = "2"
        '
        'N3
        '
        Me.N3.DecimalPlaces = 3
        Me.N3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N3.Increment = New Decimal(New Integer() {1, 0, 0, 131072})
        Me.N3.Location = New System.Drawing.Point(69, 1)
        Me.N3.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N3.Name = "N3"
        Me.N3.Size = New System.Drawing.Size(18, 20)
        Me.N3.TabIndex = 48
        Me.N3.Tag = "3"
        '
        'N1
        '
        Me.N1.DecimalPlaces = 2
        Me.N1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.N1.Location = New System.Drawing.Point(1, 1)
        Me.N1.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.N1.Name = "N1"
        Me.N1.Size = New System.Drawing.Size(48, 20)
        Me.N1.TabIndex = 46
        Me.N1.Tag = "1"
        '
        'UC_numericupdown
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.N2)
        Me.Controls.Add(Me.N3)
        Me.Controls.Add(Me.N1)
        Me.Name = "UC_numericupdown"
        Me.Size = New System.Drawing.Size(91, 23)
        CType(Me.N2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.N1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents N2 As System.Windows.Forms.NumericUpDown
    Public WithEvents N3 As System.Windows.Forms.NumericUpDown
    Public WithEvents N1 As System.Windows.Forms.NumericUpDown

End Class
