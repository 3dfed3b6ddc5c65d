Namespace ZalvaNexAP.Applications.Compare.Controls
    Partial Class ACFileCompare
        Inherits System.Windows.Forms.UserControl

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            If disposing Then
                RemoveHandlers()
                DisposeAllImages()
                MyCompareTable = Nothing
                MyOwner = Nothing
                MyTabPage = Nothing
                If (Not components Is Nothing) Then
                    components.Dispose()
                End If
            End If
            MyBase.Dispose(disposing)
        End Sub

#Region " generated code "
        Private components As System.ComponentModel.IContainer
        Friend WithEvents Label1 As System.Windows.Forms.Label
        Friend WithEvents Label2 As System.Windows.Forms.Label
        Friend WithEvents CombinedPanel As System.Windows.Forms.Panel
        Friend WithEvents CombinedCanvas As System.Windows.Forms.PictureBox
        Friend WithEvents LPanel As System.Windows.Forms.Panel
        Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
        Friend WithEvents DiffPreviewC As System.Windows.Forms.PictureBox
        Friend WithEvents HScrollBarC As System.Windows.Forms.HScrollBar
        Friend WithEvents VScrollBarC As System.Windows.Forms.VScrollBar
        Friend WithEvents cmdPrevC As System.Windows.Forms.Button
        Friend WithEvents cmdNextC As System.Windows.Forms.Button
        Friend WithEvents DiffPreviewLS As System.Windows.Forms.PictureBox
        Friend WithEvents HScrollBarLS As System.Windows.Forms.HScrollBar
        Friend WithEvents VScrollBarLS As System.Windows.Forms.VScrollBar
        Friend WithEvents cmdPrevLS As System.Windows.Forms.Button
        Friend WithEvents cmdNextLS As System.Windows.Forms.Button
        Friend WithEvents RPanel As System.Windows.Forms.Panel
        Friend WithEvents cmdNextRS As System.Windows.Forms.Button
        Friend WithEvents HScrollBarRS As System.Windows.Forms.HScrollBar
        Friend WithEvents VScrollBarRS As System.Windows.Forms.VScrollBar
        Friend WithEvents cmdPrevRS As System.Windows.Forms.Button
        Friend WithEvents DiffPreviewRS As System.Windows.Forms.PictureBox
        Friend WithEvents SxSRCanvas As System.Windows.Forms.PictureBox
        Friend WithEvents SxSLCanvas As System.Windows.Forms.PictureBox
        Friend WithEvents SxSPanel As System.Windows.Forms.Panel
        Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
        Friend WithEvents pathLFileC As ACPathBox
        Friend WithEvents pathRFileC As ACPathBox
        Friend WithEvents pathRFileS As ACPathBox
        Friend WithEvents pathLFileS As ACPathBox
        Friend WithEvents picViewC As System.Windows.Forms.PictureBox
        Friend WithEvents picViewSR As System.Windows.Forms.PictureBox
        Friend WithEvents picViewSL As System.Windows.Forms.PictureBox
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Me.Label1 = New System.Windows.Forms.Label()
            Me.Label2 = New System.Windows.Forms.Label()
            Me.CombinedPanel = New System.Windows.Forms.Panel()
            Me.picViewC = New System.Windows.Forms.PictureBox()
            Me.DiffPreviewC = New System.Windows.Forms.PictureBox()
            Me.HScrollBarC = New System.Windows.Forms.HScrollBar()
            Me.CombinedCanvas = New System.Windows.Forms.PictureBox()
            Me.VScrollBarC = New System.Windows.Forms.VScrollBar()
            Me.cmdPrevC = New System.Windows.Forms.Button()
            Me.cmdNextC = New System.Windows.Forms.Button()
            Me.SxSPanel = New System.Windows.Forms.Panel()
            Me.RPanel = New System.Windows.Forms.Panel()
            Me.picViewSR = New System.Windows.Forms.PictureBox()
            Me.cmdNextRS = New System.Windows.Forms.Button()
            Me.HScrollBarRS = New System.Windows.Forms.HScrollBar()
            Me.VScrollBarRS = New System.Windows.Forms.VScrollBar()
            Me.SxSRCanvas = New System.Windows.Forms.PictureBox()
            Me.DiffPreviewRS = New System.Windows.Forms.PictureBox()
            Me.cmdPrevRS = New System.Windows.Forms.Button()
            Me.Splitter1 = New System.Windows.Forms.Splitter()
            Me.LPanel = New System.Windows.Forms.Panel()
            Me.picViewSL = New System.Windows.Forms.PictureBox()
            Me.DiffPreviewLS = New System.Windows.Forms.PictureBox()
            Me.SxSLCanvas = New System.Windows.Forms.PictureBox()
            Me.HScrollBarLS = New System.Windows.Forms.HScrollBar()
            Me.VScrollBarLS = New System.Windows.Forms.VScrollBar()
            Me.cmdPrevLS = New System.Windows.Forms.Button()
            Me.cmdNextLS = New System.Windows.Forms.Button()
            Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
            Me.pathRFileS = New ACPathBox()
            Me.pathLFileS = New ACPathBox()
            Me.pathRFileC = New ACPathBox()
            Me.pathLFileC = New ACPathBox()
            Me.CombinedPanel.SuspendLayout()
            CType(Me.picViewC, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DiffPreviewC, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.CombinedCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SxSPanel.SuspendLayout()
            Me.RPanel.SuspendLayout()
            CType(Me.picViewSR, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.SxSRCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DiffPreviewRS, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.LPanel.SuspendLayout()
            CType(Me.picViewSL, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.DiffPreviewLS, System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Me.SxSLCanvas, System.ComponentModel.ISupportInitialize).BeginInit()
            Me.SuspendLayout()
            '
            'Label1
            '
            Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
            Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
            Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.Label1.Location = New System.Drawing.Point(8, 8)
            Me.Label1.Name = "Label1"
            Me.Label1.Size = New System.Drawing.Size(384, 23)
            Me.Label1.TabIndex = 0
            Me.Label1.Text = "Combined Compare Control"
            Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.Label1.Visible = False
            '
            'Label2
            '
            Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Top
            Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
            Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.Label2.Location = New System.Drawing.Point(400, 8)
            Me.Label2.Name = "Label2"
            Me.Label2.Size = New System.Drawing.Size(384, 23)
            Me.Label2.TabIndex = 1
            Me.Label2.Text = "Side By Side Compare Control"
            Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.Label2.Visible = False
            '
            'CombinedPanel
            '
            Me.CombinedPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
            Me.CombinedPanel.Controls.Add(Me.CombinedCanvas)
            Me.CombinedPanel.Controls.Add(Me.pathRFileC)
            Me.CombinedPanel.Controls.Add(Me.pathLFileC)
            Me.CombinedPanel.Controls.Add(Me.picViewC)
            Me.CombinedPanel.Controls.Add(Me.DiffPreviewC)
            Me.CombinedPanel.Controls.Add(Me.HScrollBarC)
            Me.CombinedPanel.Controls.Add(Me.VScrollBarC)
            Me.CombinedPanel.Controls.Add(Me.cmdPrevC)
            Me.CombinedPanel.Controls.Add(Me.cmdNextC)
            Me.CombinedPanel.Location = New System.Drawing.Point(8, 40)
            Me.CombinedPanel.Name = "CombinedPanel"
            Me.CombinedPanel.Size = New System.Drawing.Size(384, 232)
            Me.CombinedPanel.TabIndex = 2
            Me.CombinedPanel.Visible = False
            '
            'picViewC
            '
            Me.picViewC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.picViewC.BackColor = System.Drawing.SystemColors.Control
            Me.picViewC.Location = New System.Drawing.Point(368, 184)
            Me.picViewC.Name = "picViewC"
            Me.picViewC.Size = New System.Drawing.Size(17, 48)
            Me.picViewC.TabIndex = 6
            Me.picViewC.TabStop = False
            '
            'DiffPreviewC
            '
            Me.DiffPreviewC.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.DiffPreviewC.BackColor = System.Drawing.SystemColors.Control
            Me.DiffPreviewC.Location = New System.Drawing.Point(368, 40)
            Me.DiffPreviewC.Name = "DiffPreviewC"
            Me.DiffPreviewC.Size = New System.Drawing.Size(17, 144)
            Me.DiffPreviewC.TabIndex = 10
            Me.DiffPreviewC.TabStop = False
            '
            'HScrollBarC
            '
            Me.HScrollBarC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.HScrollBarC.Location = New System.Drawing.Point(0, 216)
            Me.HScrollBarC.Name = "HScrollBarC"
            Me.HScrollBarC.Size = New System.Drawing.Size(352, 17)
            Me.HScrollBarC.TabIndex = 13
            Me.HScrollBarC.Visible = False
            '
            'CombinedCanvas
            '
            Me.CombinedCanvas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.CombinedCanvas.BackColor = System.Drawing.SystemColors.Control
            Me.CombinedCanvas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
            Me.CombinedCanvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.CombinedCanvas.Location = New System.Drawing.Point(0, 24)
            Me.CombinedCanvas.Name = "CombinedCanvas"
            Me.CombinedCanvas.Size = New System.Drawing.Size(352, 192)
            Me.CombinedCanvas.TabIndex = 12
            Me.CombinedCanvas.TabStop = False
            '
            'VScrollBarC
            '
            Me.VScrollBarC.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.VScrollBarC.Enabled = False
            Me.VScrollBarC.Location = New System.Drawing.Point(352, 24)
            Me.VScrollBarC.Name = "VScrollBarC"
            Me.VScrollBarC.Size = New System.Drawing.Size(17, 176)
            Me.VScrollBarC.TabIndex = 11
            '
            'cmdPrevC
            '
            Me.cmdPrevC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdPrevC.Location = New System.Drawing.Point(352, 200)
            Me.cmdPrevC.Name = "cmdPrevC"
            Me.cmdPrevC.Size = New System.Drawing.Size(17, 17)
            Me.cmdPrevC.TabIndex = 19
            Me.cmdPrevC.TabStop = False
            '
            'cmdNextC
            '
            Me.cmdNextC.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdNextC.Location = New System.Drawing.Point(352, 216)
            Me.cmdNextC.Name = "cmdNextC"
            Me.cmdNextC.Size = New System.Drawing.Size(17, 17)
            Me.cmdNextC.TabIndex = 17
            Me.cmdNextC.TabStop = False
            '
            'SxSPanel
            '
            Me.SxSPanel.Anchor = System.Windows.Forms.AnchorStyles.Top
            Me.SxSPanel.Controls.Add(Me.RPanel)
            Me.SxSPanel.Controls.Add(Me.Splitter1)
            Me.SxSPanel.Controls.Add(Me.LPanel)
            Me.SxSPanel.Location = New System.Drawing.Point(400, 40)
            Me.SxSPanel.Name = "SxSPanel"
            Me.SxSPanel.Size = New System.Drawing.Size(384, 232)
            Me.SxSPanel.TabIndex = 3
            Me.SxSPanel.Visible = False
            '
            'RPanel
            '
            Me.RPanel.BackColor = System.Drawing.SystemColors.Control
            Me.RPanel.Controls.Add(Me.pathRFileS)
            Me.RPanel.Controls.Add(Me.picViewSR)
            Me.RPanel.Controls.Add(Me.cmdNextRS)
            Me.RPanel.Controls.Add(Me.HScrollBarRS)
            Me.RPanel.Controls.Add(Me.VScrollBarRS)
            Me.RPanel.Controls.Add(Me.SxSRCanvas)
            Me.RPanel.Controls.Add(Me.DiffPreviewRS)
            Me.RPanel.Controls.Add(Me.cmdPrevRS)
            Me.RPanel.Dock = System.Windows.Forms.DockStyle.Fill
            Me.RPanel.Location = New System.Drawing.Point(192, 0)
            Me.RPanel.Name = "RPanel"
            Me.RPanel.Size = New System.Drawing.Size(192, 232)
            Me.RPanel.TabIndex = 4
            '
            'picViewSR
            '
            Me.picViewSR.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.picViewSR.BackColor = System.Drawing.SystemColors.Control
            Me.picViewSR.Location = New System.Drawing.Point(176, 184)
            Me.picViewSR.Name = "picViewSR"
            Me.picViewSR.Size = New System.Drawing.Size(17, 48)
            Me.picViewSR.TabIndex = 4
            Me.picViewSR.TabStop = False
            '
            'cmdNextRS
            '
            Me.cmdNextRS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdNextRS.Location = New System.Drawing.Point(160, 216)
            Me.cmdNextRS.Name = "cmdNextRS"
            Me.cmdNextRS.Size = New System.Drawing.Size(17, 17)
            Me.cmdNextRS.TabIndex = 10
            Me.cmdNextRS.TabStop = False
            '
            'HScrollBarRS
            '
            Me.HScrollBarRS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.HScrollBarRS.Location = New System.Drawing.Point(0, 216)
            Me.HScrollBarRS.Name = "HScrollBarRS"
            Me.HScrollBarRS.Size = New System.Drawing.Size(160, 17)
            Me.HScrollBarRS.TabIndex = 4
            Me.HScrollBarRS.Visible = False
            '
            'VScrollBarRS
            '
            Me.VScrollBarRS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.VScrollBarRS.Enabled = False
            Me.VScrollBarRS.Location = New System.Drawing.Point(160, 24)
            Me.VScrollBarRS.Name = "VScrollBarRS"
            Me.VScrollBarRS.Size = New System.Drawing.Size(17, 176)
            Me.VScrollBarRS.TabIndex = 2
            '
            'SxSRCanvas
            '
            Me.SxSRCanvas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.SxSRCanvas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
            Me.SxSRCanvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.SxSRCanvas.Location = New System.Drawing.Point(0, 24)
            Me.SxSRCanvas.Name = "SxSRCanvas"
            Me.SxSRCanvas.Size = New System.Drawing.Size(160, 192)
            Me.SxSRCanvas.TabIndex = 0
            Me.SxSRCanvas.TabStop = False
            '
            'DiffPreviewRS
            '
            Me.DiffPreviewRS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.DiffPreviewRS.BackColor = System.Drawing.SystemColors.Control
            Me.DiffPreviewRS.Location = New System.Drawing.Point(176, 40)
            Me.DiffPreviewRS.Name = "DiffPreviewRS"
            Me.DiffPreviewRS.Size = New System.Drawing.Size(17, 144)
            Me.DiffPreviewRS.TabIndex = 18
            Me.DiffPreviewRS.TabStop = False
            '
            'cmdPrevRS
            '
            Me.cmdPrevRS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.cmdPrevRS.Location = New System.Drawing.Point(160, 200)
            Me.cmdPrevRS.Name = "cmdPrevRS"
            Me.cmdPrevRS.Size = New System.Drawing.Size(17, 17)
            Me.cmdPrevRS.TabIndex = 13
            Me.cmdPrevRS.TabStop = False
            '
            'Splitter1
            '
            Me.Splitter1.Location = New System.Drawing.Point(184, 0)
            Me.Splitter1.Name = "Splitter1"
            Me.Splitter1.Size = New System.Drawing.Size(8, 232)
            Me.Splitter1.TabIndex = 3
            Me.Splitter1.TabStop = False
            '
            'LPanel
            '
            Me.LPanel.BackColor = System.Drawing.SystemColors.Control
            Me.LPanel.Controls.Add(Me.pathLFileS)
            Me.LPanel.Controls.Add(Me.picViewSL)
            Me.LPanel.Controls.Add(Me.DiffPreviewLS)
            Me.LPanel.Controls.Add(Me.SxSLCanvas)
            Me.LPanel.Controls.Add(Me.HScrollBarLS)
            Me.LPanel.Controls.Add(Me.VScrollBarLS)
            Me.LPanel.Controls.Add(Me.cmdPrevLS)
            Me.LPanel.Controls.Add(Me.cmdNextLS)
            Me.LPanel.Dock = System.Windows.Forms.DockStyle.Left
            Me.LPanel.Location = New System.Drawing.Point(0, 0)
            Me.LPanel.Name = "LPanel"
            Me.LPanel.Size = New System.Drawing.Size(184, 232)
            Me.LPanel.TabIndex = 1
            '
            'picViewSL
            '
            Me.picViewSL.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.picViewSL.BackColor = System.Drawing.SystemColors.Control
            Me.picViewSL.Location = New System.Drawing.Point(0, 184)
            Me.picViewSL.Name = "picViewSL"
            Me.picViewSL.Size = New System.Drawing.Size(17, 48)
            Me.picViewSL.TabIndex = 5
            Me.picViewSL.TabStop = False
            '
            'DiffPreviewLS
            '
            Me.DiffPreviewLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.DiffPreviewLS.BackColor = System.Drawing.SystemColors.Control
            Me.DiffPreviewLS.Location = New System.Drawing.Point(0, 40)
            Me.DiffPreviewLS.Name = "DiffPreviewLS"
            Me.DiffPreviewLS.Size = New System.Drawing.Size(17, 144)
            Me.DiffPreviewLS.TabIndex = 5
            Me.DiffPreviewLS.TabStop = False
            '
            'SxSLCanvas
            '
            Me.SxSLCanvas.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.SxSLCanvas.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
            Me.SxSLCanvas.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Me.SxSLCanvas.Location = New System.Drawing.Point(32, 24)
            Me.SxSLCanvas.Name = "SxSLCanvas"
            Me.SxSLCanvas.Size = New System.Drawing.Size(152, 192)
            Me.SxSLCanvas.TabIndex = 4
            Me.SxSLCanvas.TabStop = False
            '
            'HScrollBarLS
            '
            Me.HScrollBarLS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.HScrollBarLS.Location = New System.Drawing.Point(32, 216)
            Me.HScrollBarLS.Name = "HScrollBarLS"
            Me.HScrollBarLS.Size = New System.Drawing.Size(152, 17)
            Me.HScrollBarLS.TabIndex = 3
            Me.HScrollBarLS.Visible = False
            '
            'VScrollBarLS
            '
            Me.VScrollBarLS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.VScrollBarLS.Enabled = False
            Me.VScrollBarLS.Location = New System.Drawing.Point(16, 24)
            Me.VScrollBarLS.Name = "VScrollBarLS"
            Me.VScrollBarLS.Size = New System.Drawing.Size(17, 176)
            Me.VScrollBarLS.TabIndex = 1
            '
            'cmdPrevLS
            '
            Me.cmdPrevLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.cmdPrevLS.Location = New System.Drawing.Point(16, 200)
            Me.cmdPrevLS.Name = "cmdPrevLS"
            Me.cmdPrevLS.Size = New System.Drawing.Size(17, 17)
            Me.cmdPrevLS.TabIndex = 12
            Me.cmdPrevLS.TabStop = False
            '
            'cmdNextLS
            '
            Me.cmdNextLS.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
            Me.cmdNextLS.Location = New System.Drawing.Point(16, 216)
            Me.cmdNextLS.Name = "cmdNextLS"
            Me.cmdNextLS.Size = New System.Drawing.Size(17, 17)
            Me.cmdNextLS.TabIndex = 11
            Me.cmdNextLS.TabStop = False
            '
            'pathRFileS
            '
            Me.pathRFileS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.pathRFileS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pathRFileS.HistoryType = ACEnvironment.HistoryList.RightFile
            Me.pathRFileS.Location = New System.Drawing.Point(0, 0)
            Me.pathRFileS.Name = "pathRFileS"
            Me.pathRFileS.PreviewOnly = False
            Me.pathRFileS.Size = New System.Drawing.Size(192, 21)
            Me.pathRFileS.TabIndex = 0
            '
            'pathLFileS
            '
            Me.pathLFileS.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.pathLFileS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pathLFileS.HistoryType = ACEnvironment.HistoryList.LeftFile
            Me.pathLFileS.Location = New System.Drawing.Point(0, 0)
            Me.pathLFileS.Name = "pathLFileS"
            Me.pathLFileS.PreviewOnly = False
            Me.pathLFileS.Size = New System.Drawing.Size(184, 21)
            Me.pathLFileS.TabIndex = 0
            '
            'pathRFileC
            '
            Me.pathRFileC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pathRFileC.HistoryType = ACEnvironment.HistoryList.RightFile
            Me.pathRFileC.Location = New System.Drawing.Point(112, 0)
            Me.pathRFileC.Name = "pathRFileC"
            Me.pathRFileC.PreviewOnly = False
            Me.pathRFileC.Size = New System.Drawing.Size(92, 21)
            Me.pathRFileC.TabIndex = 1
            '
            'pathLFileC
            '
            Me.pathLFileC.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.pathLFileC.HistoryType = ACEnvironment.HistoryList.LeftFile
            Me.pathLFileC.Location = New System.Drawing.Point(0, 0)
            Me.pathLFileC.Name = "pathLFileC"
            Me.pathLFileC.PreviewOnly = False
            Me.pathLFileC.Size = New System.Drawing.Size(92, 21)
            Me.pathLFileC.TabIndex = 0
            '
            'ACFileCompare
            '
            Me.Controls.Add(Me.SxSPanel)
            Me.Controls.Add(Me.CombinedPanel)
            Me.Controls.Add(Me.Label2)
            Me.Controls.Add(Me.Label1)
            Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Name = "ACFileCompare"
            Me.Size = New System.Drawing.Size(792, 304)
            Me.CombinedPanel.ResumeLayout(False)
            CType(Me.picViewC, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DiffPreviewC, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.CombinedCanvas, System.ComponentModel.ISupportInitialize).EndInit()
            Me.SxSPanel.ResumeLayout(False)
            Me.RPanel.ResumeLayout(False)
            CType(Me.picViewSR, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.SxSRCanvas, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DiffPreviewRS, System.ComponentModel.ISupportInitialize).EndInit()
            Me.LPanel.ResumeLayout(False)
            CType(Me.picViewSL, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.DiffPreviewLS, System.ComponentModel.ISupportInitialize).EndInit()
            CType(Me.SxSLCanvas, System.ComponentModel.ISupportInitialize).EndInit()
            Me.ResumeLayout(False)

        End Sub

#End Region
    End Class
End Namespace
