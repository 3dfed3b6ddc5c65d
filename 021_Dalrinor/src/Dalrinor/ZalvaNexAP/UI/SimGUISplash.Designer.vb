Namespace Dalrinor.ZalvaNexAP.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SimGUISplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SimGUISplash))
        Me.pnlImage = New System.Windows.Forms.Panel
        Me.lblBuildNumber = New System.Windows.Forms.Label
        Me.lblLicensedTo = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblUser = New System.Windows.Forms.Label
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblVersion = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.itsTimer = New System.Windows.Forms.Timer(Me.components)
        Me.pnlImage.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlImage
        '
        Me.pnlImage.BackColor = System.Drawing.Color.Transparent
        Me.pnlImage.BackgroundImage = CType(resources.GetObject("pnlImage.BackgroundImage"), System.Drawing.Image)
        Me.pnlImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.pnlImage.Controls.Add(Me.lblBuildNumber)
        Me.pnlImage.Controls.Add(Me.lblLicensedTo)
        Me.pnlImage.Controls.Add(Me.lblCompany)
        Me.pnlImage.Controls.Add(Me.lblUser)
        Me.pnlImage.Controls.Add(Me.lblMessage)
        Me.pnlImage.Controls.Add(Me.lblVersion)
        Me.pnlImage.Controls.Add(Me.lblTitle)
        Me.pnlImage.Location = New System.Drawing.Point(-3, -3)
        Me.pnlImage.Margin = New System.Windows.Forms.Padding(0)
        Me.pnlImage.Name = "pnlImage"
        Me.pnlImage.Size = New System.Drawing.Size(549, 333)
        Me.pnlImage.TabIndex = 0
        '
        'lblBuildNumber
        '
        Me.lblBuildNumber.AutoSize = True
        Me.lblBuildNumber.BackColor = System.Drawing.Color.Transparent
        Me.lblBuildNumber.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuildNumber.ForeColor = System.Drawing.Color.DimGray
        Me.lblBuildNumber.Location = New System.Drawing.Point(20, 300)
        Me.lblBuildNumber.Name = "lblBuildNumber"
        Me.lblBuildNumber.Size = New System.Drawing.Size(0, 13)
        Me.lblBuildNumber.TabIndex = 34
        '
        'lblLicensedTo
        '
        Me.lblLicensedTo.AutoSize = True
        Me.lblLicensedTo.BackColor = System.Drawing.Color.Transparent
        Me.lblLicensedTo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLicensedTo.ForeColor = System.Drawing.Color.White
        Me.lblLicensedTo.Location = New System.Drawing.Point(112, 192)
        Me.lblLicensedTo.Name = "lblLicensedTo"
        Me.lblLicensedTo.Size = New System.Drawing.Size(136, 14)
        Me.lblLicensedTo.TabIndex = 33
        Me.lblLicensedTo.Text = "This product is licensed to:"
        Me.lblLicensedTo.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.BackColor = System.Drawing.Color.Transparent
        Me.lblCompany.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCompany.ForeColor = System.Drawing.Color.White
        Me.lblCompany.Location = New System.Drawing.Point(112, 226)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(0, 13)
        Me.lblCompany.TabIndex = 31
        '
        'lblUser
        '
        Me.lblUser.AutoSize = True
        Me.lblUser.BackColor = System.Drawing.Color.Transparent
        Me.lblUser.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUser.ForeColor = System.Drawing.Color.White
        Me.lblUser.Location = New System.Drawing.Point(112, 210)
        Me.lblUser.Name = "lblUser"
        Me.lblUser.Size = New System.Drawing.Size(0, 13)
        Me.lblUser.TabIndex = 30
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.BackColor = System.Drawing.Color.Transparent
        Me.lblMessage.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMessage.ForeColor = System.Drawing.Color.White
        Me.lblMessage.Location = New System.Drawing.Point(112, 164)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(0, 13)
        Me.lblMessage.TabIndex = 29
        '
        'lblVersion
        '
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.White
        Me.lblVersion.Location = New System.Drawing.Point(112, 136)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(0, 18)
        Me.lblVersion.TabIndex = 28
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(178, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(108, 96)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(0, 33)
        Me.lblTitle.TabIndex = 27
        '
        'itsTimer
        '
        Me.itsTimer.Enabled = True
        Me.itsTimer.Interval = 5000
        '
        'SimGUISplash
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.CadetBlue
        Me.ClientSize = New System.Drawing.Size(536, 326)
        Me.Controls.Add(Me.pnlImage)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SimGUISplash"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "SimGUISplash"
        Me.TransparencyKey = System.Drawing.Color.CadetBlue
        Me.pnlImage.ResumeLayout(False)
        Me.pnlImage.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlImage As System.Windows.Forms.Panel
    Friend WithEvents lblLicensedTo As System.Windows.Forms.Label
    Private WithEvents lblCompany As System.Windows.Forms.Label
    Private WithEvents lblUser As System.Windows.Forms.Label
    Private WithEvents lblMessage As System.Windows.Forms.Label
    Private WithEvents lblVersion As System.Windows.Forms.Label
    Private WithEvents lblTitle As System.Windows.Forms.Label
    Private WithEvents lblBuildNumber As System.Windows.Forms.Label
    Private WithEvents itsTimer As System.Windows.Forms.Timer
End Class
End Namespace
