Namespace ZalvaNexAP.Applications.Compare.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACDirCompare
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            RemoveEventHandlers()
            MyOwner = Nothing
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents HScrollBarLeft As System.Windows.Forms.HScrollBar
    Friend WithEvents HScrollBarRight As System.Windows.Forms.HScrollBar
    Friend WithEvents pathRDir As ZalvaNexAP.Applications.Compare.Controls.ACPathBox
    Friend WithEvents pathLDir As ZalvaNexAP.Applications.Compare.Controls.ACPathBox
    Friend WithEvents picLFileNames As System.Windows.Forms.PictureBox
    Friend WithEvents picRFileNames As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.picLFileNames = New System.Windows.Forms.PictureBox
        Me.picRFileNames = New System.Windows.Forms.PictureBox
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.HScrollBarLeft = New System.Windows.Forms.HScrollBar
        Me.HScrollBarRight = New System.Windows.Forms.HScrollBar
        Me.pathRDir = New ZalvaNexAP.Applications.Compare.Controls.ACPathBox
        Me.pathLDir = New ZalvaNexAP.Applications.Compare.Controls.ACPathBox
        Me.SuspendLayout()
        '
        'picLFileNames
        '
        Me.picLFileNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.picLFileNames.BackColor = System.Drawing.Color.White
        Me.picLFileNames.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picLFileNames.Location = New System.Drawing.Point(8, 24)
        Me.picLFileNames.Name = "picLFileNames"
        Me.picLFileNames.Size = New System.Drawing.Size(192, 240)
        Me.picLFileNames.TabIndex = 2
        Me.picLFileNames.TabStop = False
        '
        'picRFileNames
        '
        Me.picRFileNames.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.picRFileNames.BackColor = System.Drawing.Color.White
        Me.picRFileNames.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picRFileNames.Location = New System.Drawing.Point(224, 24)
        Me.picRFileNames.Name = "picRFileNames"
        Me.picRFileNames.Size = New System.Drawing.Size(192, 240)
        Me.picRFileNames.TabIndex = 3
        Me.picRFileNames.TabStop = False
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.VScrollBar1.Location = New System.Drawing.Point(200, 24)
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(16, 240)
        Me.VScrollBar1.TabIndex = 8
        Me.VScrollBar1.Visible = False
        '
        'HScrollBarLeft
        '
        Me.HScrollBarLeft.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HScrollBarLeft.Location = New System.Drawing.Point(8, 264)
        Me.HScrollBarLeft.Name = "HScrollBarLeft"
        Me.HScrollBarLeft.Size = New System.Drawing.Size(192, 17)
        Me.HScrollBarLeft.TabIndex = 6
        Me.HScrollBarLeft.Visible = False
        '
        'HScrollBarRight
        '
        Me.HScrollBarRight.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.HScrollBarRight.Location = New System.Drawing.Point(224, 264)
        Me.HScrollBarRight.Name = "HScrollBarRight"
        Me.HScrollBarRight.Size = New System.Drawing.Size(192, 17)
        Me.HScrollBarRight.TabIndex = 7
        Me.HScrollBarRight.Visible = False
        '
        'pathRDir
        '
        Me.pathRDir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pathRDir.HistoryType = ACEnvironment.HistoryList.RightDir
        Me.pathRDir.Location = New System.Drawing.Point(224, 0)
        Me.pathRDir.Name = "pathRDir"
        Me.pathRDir.PreviewOnly = False
        Me.pathRDir.Size = New System.Drawing.Size(92, 20)
        Me.pathRDir.TabIndex = 1
        '
        'pathLDir
        '
        Me.pathLDir.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pathLDir.HistoryType = ACEnvironment.HistoryList.LeftDir
        Me.pathLDir.Location = New System.Drawing.Point(8, 0)
        Me.pathLDir.Name = "pathLDir"
        Me.pathLDir.PreviewOnly = False
        Me.pathLDir.Size = New System.Drawing.Size(92, 20)
        Me.pathLDir.TabIndex = 0
        '
        'ACDirCompare
        '
        Me.Controls.Add(Me.pathLDir)
        Me.Controls.Add(Me.pathRDir)
        Me.Controls.Add(Me.HScrollBarRight)
        Me.Controls.Add(Me.picLFileNames)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.picRFileNames)
        Me.Controls.Add(Me.HScrollBarLeft)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ACDirCompare"
        Me.Size = New System.Drawing.Size(424, 288)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
