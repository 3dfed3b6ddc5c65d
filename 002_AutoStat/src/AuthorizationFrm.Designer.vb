Imports System.Windows.Forms
Imports SimApp

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AuthorizationFrm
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AuthorizationFrm))
        Me.EmailSupport = New System.Windows.Forms.LinkLabel
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblMachIDNotAvail = New System.Windows.Forms.Label
        Me.lblCheckSum = New System.Windows.Forms.Label
        Me.cboAuthType = New System.Windows.Forms.ComboBox
        Me.lblAuthUsing = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cboMachine = New System.Windows.Forms.ComboBox
        Me.txtCkSum2 = New System.Windows.Forms.TextBox
        Me.txtCkSum1 = New System.Windows.Forms.TextBox
        Me.txtAuthCode2 = New System.Windows.Forms.TextBox
        Me.txtAuthCode1 = New System.Windows.Forms.TextBox
        Me.lblAuthCode2 = New System.Windows.Forms.Label
        Me.lblAuthCode1 = New System.Windows.Forms.Label
        Me.lblVer = New System.Windows.Forms.Label
        Me.lblMachine = New System.Windows.Forms.Label
        Me.lblContactForAuth = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'EmailSupport
        '
        Me.EmailSupport.AutoSize = True
        Me.EmailSupport.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.EmailSupport.Location = New System.Drawing.Point(76, 36)
        Me.EmailSupport.Name = "EmailSupport"
        Me.EmailSupport.Size = New System.Drawing.Size(88, 13)
        Me.EmailSupport.TabIndex = 49
        Me.EmailSupport.TabStop = True
        Me.EmailSupport.Text = "<email address>"
        Me.EmailSupport.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblVersion
        '
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.Location = New System.Drawing.Point(108, 60)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(88, 23)
        Me.lblVersion.TabIndex = 48
        Me.lblVersion.Text = "0.0"
        Me.lblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMachIDNotAvail
        '
        Me.lblMachIDNotAvail.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMachIDNotAvail.Location = New System.Drawing.Point(108, 84)
        Me.lblMachIDNotAvail.Name = "lblMachIDNotAvail"
        Me.lblMachIDNotAvail.Size = New System.Drawing.Size(80, 23)
        Me.lblMachIDNotAvail.TabIndex = 47
        Me.lblMachIDNotAvail.Text = "Not Available"
        Me.lblMachIDNotAvail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCheckSum
        '
        Me.lblCheckSum.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCheckSum.Location = New System.Drawing.Point(260, 108)
        Me.lblCheckSum.Name = "lblCheckSum"
        Me.lblCheckSum.Size = New System.Drawing.Size(64, 23)
        Me.lblCheckSum.TabIndex = 46
        Me.lblCheckSum.Text = "Check Sum"
        Me.lblCheckSum.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'cboAuthType
        '
        Me.cboAuthType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAuthType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAuthType.Items.AddRange(New Object() {"Passwords", "License Server"})
        Me.cboAuthType.Location = New System.Drawing.Point(108, 108)
        Me.cboAuthType.Name = "cboAuthType"
        Me.cboAuthType.Size = New System.Drawing.Size(121, 21)
        Me.cboAuthType.TabIndex = 45
        '
        'lblAuthUsing
        '
        Me.lblAuthUsing.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthUsing.Location = New System.Drawing.Point(12, 108)
        Me.lblAuthUsing.Name = "lblAuthUsing"
        Me.lblAuthUsing.Size = New System.Drawing.Size(88, 23)
        Me.lblAuthUsing.TabIndex = 44
        Me.lblAuthUsing.Text = "Authorize Using"
        Me.lblAuthUsing.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(244, 196)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 43
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdOK
        '
        Me.cmdOK.Enabled = False
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(164, 196)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 42
        Me.cmdOK.Text = "OK"
        '
        'cboMachine
        '
        Me.cboMachine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMachine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboMachine.Location = New System.Drawing.Point(108, 84)
        Me.cboMachine.Name = "cboMachine"
        Me.cboMachine.Size = New System.Drawing.Size(121, 21)
        Me.cboMachine.TabIndex = 41
        Me.cboMachine.Visible = False
        '
        'txtCkSum2
        '
        Me.txtCkSum2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCkSum2.Location = New System.Drawing.Point(268, 156)
        Me.txtCkSum2.Name = "txtCkSum2"
        Me.txtCkSum2.ReadOnly = True
        Me.txtCkSum2.Size = New System.Drawing.Size(48, 21)
        Me.txtCkSum2.TabIndex = 40
        Me.txtCkSum2.TabStop = False
        '
        'txtCkSum1
        '
        Me.txtCkSum1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCkSum1.Location = New System.Drawing.Point(268, 132)
        Me.txtCkSum1.Name = "txtCkSum1"
        Me.txtCkSum1.ReadOnly = True
        Me.txtCkSum1.Size = New System.Drawing.Size(48, 21)
        Me.txtCkSum1.TabIndex = 39
        Me.txtCkSum1.TabStop = False
        '
        'txtAuthCode2
        '
        Me.txtAuthCode2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthCode2.Location = New System.Drawing.Point(108, 156)
        Me.txtAuthCode2.Name = "txtAuthCode2"
        Me.txtAuthCode2.Size = New System.Drawing.Size(152, 21)
        Me.txtAuthCode2.TabIndex = 38
        '
        'txtAuthCode1
        '
        Me.txtAuthCode1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAuthCode1.Location = New System.Drawing.Point(108, 132)
        Me.txtAuthCode1.Name = "txtAuthCode1"
        Me.txtAuthCode1.Size = New System.Drawing.Size(152, 21)
        Me.txtAuthCode1.TabIndex = 37
        '
        'lblAuthCode2
        '
        Me.lblAuthCode2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthCode2.Location = New System.Drawing.Point(12, 156)
        Me.lblAuthCode2.Name = "lblAuthCode2"
        Me.lblAuthCode2.Size = New System.Drawing.Size(88, 23)
        Me.lblAuthCode2.TabIndex = 36
        Me.lblAuthCode2.Text = "Password #2"
        Me.lblAuthCode2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAuthCode1
        '
        Me.lblAuthCode1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuthCode1.Location = New System.Drawing.Point(12, 132)
        Me.lblAuthCode1.Name = "lblAuthCode1"
        Me.lblAuthCode1.Size = New System.Drawing.Size(88, 23)
        Me.lblAuthCode1.TabIndex = 35
        Me.lblAuthCode1.Text = "Password #1"
        Me.lblAuthCode1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVer
        '
        Me.lblVer.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVer.Location = New System.Drawing.Point(12, 60)
        Me.lblVer.Name = "lblVer"
        Me.lblVer.Size = New System.Drawing.Size(88, 23)
        Me.lblVer.TabIndex = 34
        Me.lblVer.Text = "Version"
        Me.lblVer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMachine
        '
        Me.lblMachine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMachine.Location = New System.Drawing.Point(12, 84)
        Me.lblMachine.Name = "lblMachine"
        Me.lblMachine.Size = New System.Drawing.Size(88, 23)
        Me.lblMachine.TabIndex = 33
        Me.lblMachine.Text = "Machine ID"
        Me.lblMachine.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblContactForAuth
        '
        Me.lblContactForAuth.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblContactForAuth.Location = New System.Drawing.Point(4, 4)
        Me.lblContactForAuth.Name = "lblContactForAuth"
        Me.lblContactForAuth.Size = New System.Drawing.Size(320, 32)
        Me.lblContactForAuth.TabIndex = 32
        Me.lblContactForAuth.Text = "If in need of authorization, please contact Customer Support.  (Phone: USA (555) " & _
            "010-0199)"
        Me.lblContactForAuth.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'AuthorizationFrm
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(338, 232)
        Me.Controls.Add(Me.EmailSupport)
        Me.Controls.Add(Me.lblVersion)
        Me.Controls.Add(Me.lblMachIDNotAvail)
        Me.Controls.Add(Me.lblCheckSum)
        Me.Controls.Add(Me.cboAuthType)
        Me.Controls.Add(Me.lblAuthUsing)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cboMachine)
        Me.Controls.Add(Me.txtCkSum2)
        Me.Controls.Add(Me.txtCkSum1)
        Me.Controls.Add(Me.txtAuthCode2)
        Me.Controls.Add(Me.txtAuthCode1)
        Me.Controls.Add(Me.lblAuthCode2)
        Me.Controls.Add(Me.lblAuthCode1)
        Me.Controls.Add(Me.lblVer)
        Me.Controls.Add(Me.lblMachine)
        Me.Controls.Add(Me.lblContactForAuth)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AuthorizationFrm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Authorization"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents EmailSupport As System.Windows.Forms.LinkLabel
    Friend WithEvents lblVersion As System.Windows.Forms.Label
    Friend WithEvents lblMachIDNotAvail As System.Windows.Forms.Label
    Friend WithEvents lblCheckSum As System.Windows.Forms.Label
    Friend WithEvents cboAuthType As System.Windows.Forms.ComboBox
    Friend WithEvents lblAuthUsing As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cboMachine As System.Windows.Forms.ComboBox
    Friend WithEvents txtCkSum2 As System.Windows.Forms.TextBox
    Friend WithEvents txtCkSum1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAuthCode2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAuthCode1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAuthCode2 As System.Windows.Forms.Label
    Friend WithEvents lblAuthCode1 As System.Windows.Forms.Label
    Friend WithEvents lblVer As System.Windows.Forms.Label
    Friend WithEvents lblMachine As System.Windows.Forms.Label
    Friend WithEvents lblContactForAuth As System.Windows.Forms.Label

End Class
