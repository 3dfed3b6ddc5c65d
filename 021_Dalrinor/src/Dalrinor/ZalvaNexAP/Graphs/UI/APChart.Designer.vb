Namespace Dalrinor.ZalvaNexAP.Graphs.UI

	Partial Class APChart
		Inherits System.Windows.Forms.UserControl

		''' Disposes of resources when closing down.
		Protected Overrides Sub Dispose(ByVal disposing As Boolean)

			If disposing Then
				If Not (components Is Nothing) Then
					components.Dispose()
				End If
			End If

			' Stop watching graph
			Watch(itsGraph, False)

			MyBase.Dispose(disposing)

		End Sub

		' Required by the Windows Form Designer
		Private components As System.ComponentModel.IContainer

		' NOTE: The following procedure is required by the Windows Form Designer
		' It can be modified using the Windows Form Designer. 
		' Do not modify it using the code editor.
		<System.Diagnostics.DebuggerStepThrough()> _
		Private Sub InitializeComponent()

			Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APChart))
			Dim TitleDockable1 As SysaVo.ChartFX.TitleDockable = New SysaVo.ChartFX.TitleDockable

            Me.itsChart = New APChartFXChart
            Me.itsGraphControlsPanel = New System.Windows.Forms.Panel
            Me.itsClockTimeLabel = New System.Windows.Forms.Label
            Me.itsSampleScrollBar = New System.Windows.Forms.HScrollBar
            Me.itsSampleLabel = New System.Windows.Forms.Label
            Me.itsSampleTimesExcludedPanel = New System.Windows.Forms.Panel
            Me.itsSampleTimesLimitReachedLabel = New System.Windows.Forms.Label
            Me.itsSampleTimesExcludedPictureBox = New System.Windows.Forms.PictureBox
            Me.itsGraphControlsPanel.SuspendLayout()
            Me.itsSampleTimesExcludedPanel.SuspendLayout()
            Me.SuspendLayout()
            '
            'itsChart
            '
            Me.itsChart.ChartType = Dalrinor.ZalvaNexAP.Graphs.ChartType.Bar
            Me.itsChart.ClockTime = -1.0R
            Me.itsChart.ContextMenus = False
            Me.itsChart.ControlsEnabled = True
            Me.itsChart.Dock = System.Windows.Forms.DockStyle.Fill
            Me.itsChart.Location = New System.Drawing.Point(0, 0)
            Me.itsChart.Name = "itsChart"
            Me.itsChart.ReadOnly = True
            Me.itsChart.RightGap = 50
            Me.itsChart.RunLength = 7.0R
            Me.itsChart.Size = New System.Drawing.Size(384, 257)
            Me.itsChart.Start = New Date(2004, 1, 1, 0, 0, 0, 0)
            Me.itsChart.TabIndex = 0
            Me.itsChart.Title = ""
            Me.itsChart.Titles.AddRange(New SysaVo.ChartFX.TitleDockable() {TitleDockable1})
            '
            'itsGraphControlsPanel
            '
            Me.itsGraphControlsPanel.Controls.Add(Me.itsClockTimeLabel)
            Me.itsGraphControlsPanel.Controls.Add(Me.itsSampleScrollBar)
            Me.itsGraphControlsPanel.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.itsGraphControlsPanel.Location = New System.Drawing.Point(0, 257)
            Me.itsGraphControlsPanel.Name = "itsGraphControlsPanel"
            Me.itsGraphControlsPanel.Size = New System.Drawing.Size(384, 40)
            Me.itsGraphControlsPanel.TabIndex = 1
            Me.itsGraphControlsPanel.Visible = False
            '
            'itsClockTimeLabel
            '
            Me.itsClockTimeLabel.Dock = System.Windows.Forms.DockStyle.Fill
            Me.itsClockTimeLabel.Location = New System.Drawing.Point(0, 16)
            Me.itsClockTimeLabel.Name = "itsClockTimeLabel"
            Me.itsClockTimeLabel.Size = New System.Drawing.Size(384, 24)
            Me.itsClockTimeLabel.TabIndex = 3
            Me.itsClockTimeLabel.Text = "-- Clocktime --"
            Me.itsClockTimeLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'itsSampleScrollBar
            '
            Me.itsSampleScrollBar.Dock = System.Windows.Forms.DockStyle.Top
            Me.itsSampleScrollBar.LargeChange = 1
            Me.itsSampleScrollBar.Location = New System.Drawing.Point(0, 0)
            Me.itsSampleScrollBar.Maximum = 0
            Me.itsSampleScrollBar.Name = "itsSampleScrollBar"
            Me.itsSampleScrollBar.Size = New System.Drawing.Size(384, 16)
            Me.itsSampleScrollBar.TabIndex = 2
            '
            'itsSampleLabel
            '
            Me.itsSampleLabel.Anchor = System.Windows.Forms.AnchorStyles.None
            Me.itsSampleLabel.AutoSize = True
            Me.itsSampleLabel.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.itsSampleLabel.Location = New System.Drawing.Point(134, 149)
            Me.itsSampleLabel.Name = "itsSampleLabel"
            Me.itsSampleLabel.Size = New System.Drawing.Size(122, 23)
            Me.itsSampleLabel.TabIndex = 15
            Me.itsSampleLabel.Text = "Sample Graph"
            Me.itsSampleLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.itsSampleLabel.Visible = False
            '
            'itsSampleTimesExcludedPanel
            '
            Me.itsSampleTimesExcludedPanel.Controls.Add(Me.itsSampleTimesLimitReachedLabel)
            Me.itsSampleTimesExcludedPanel.Controls.Add(Me.itsSampleTimesExcludedPictureBox)
            Me.itsSampleTimesExcludedPanel.Dock = System.Windows.Forms.DockStyle.Bottom
            Me.itsSampleTimesExcludedPanel.Location = New System.Drawing.Point(0, 297)
            Me.itsSampleTimesExcludedPanel.Name = "itsSampleTimesExcludedPanel"
            Me.itsSampleTimesExcludedPanel.Size = New System.Drawing.Size(384, 23)
            Me.itsSampleTimesExcludedPanel.TabIndex = 17
            Me.itsSampleTimesExcludedPanel.Visible = False
            '
            'itsSampleTimesLimitReachedLabel
            '
            Me.itsSampleTimesLimitReachedLabel.Dock = System.Windows.Forms.DockStyle.Fill
            Me.itsSampleTimesLimitReachedLabel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.itsSampleTimesLimitReachedLabel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
            Me.itsSampleTimesLimitReachedLabel.Location = New System.Drawing.Point(16, 0)
            Me.itsSampleTimesLimitReachedLabel.Name = "itsSampleTimesLimitReachedLabel"
            Me.itsSampleTimesLimitReachedLabel.Size = New System.Drawing.Size(368, 23)
            Me.itsSampleTimesLimitReachedLabel.TabIndex = 17
            Me.itsSampleTimesLimitReachedLabel.Text = "This graph has exceeded the maximum number of sample times (3,000). Some data has " & _
            "been excluded from the graph."
            Me.itsSampleTimesLimitReachedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            '
            'itsSampleTimesExcludedPictureBox
            '
            Me.itsSampleTimesExcludedPictureBox.Dock = System.Windows.Forms.DockStyle.Left
            Me.itsSampleTimesExcludedPictureBox.Image = CType(resources.GetObject("itsSampleTimesExcludedPictureBox.Image"), System.Drawing.Image)
            Me.itsSampleTimesExcludedPictureBox.Location = New System.Drawing.Point(0, 0)
            Me.itsSampleTimesExcludedPictureBox.Name = "itsSampleTimesExcludedPictureBox"
            Me.itsSampleTimesExcludedPictureBox.Size = New System.Drawing.Size(16, 16)
            Me.itsSampleTimesExcludedPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
            Me.itsSampleTimesExcludedPictureBox.TabIndex = 18
            Me.itsSampleTimesExcludedPictureBox.TabStop = False
            '
            'APChart
            '
            Me.Controls.Add(Me.itsSampleLabel)
            Me.Controls.Add(Me.itsChart)
            Me.Controls.Add(Me.itsGraphControlsPanel)
            Me.Controls.Add(Me.itsSampleTimesExcludedPanel)
            Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
            Me.Name = "APChart"
            Me.Size = New System.Drawing.Size(384, 320)
            Me.itsGraphControlsPanel.ResumeLayout(False)
            Me.itsSampleTimesExcludedPanel.ResumeLayout(False)
            Me.ResumeLayout(False)

        End Sub
        Private WithEvents itsChart As APChartFXChart
        Private WithEvents itsSampleScrollBar As System.Windows.Forms.HScrollBar
        Private WithEvents itsGraphControlsPanel As System.Windows.Forms.Panel
        Private WithEvents itsClockTimeLabel As System.Windows.Forms.Label
        Private WithEvents itsSampleLabel As System.Windows.Forms.Label
        Private WithEvents itsSampleTimesExcludedPanel As System.Windows.Forms.Panel
        Private WithEvents itsSampleTimesLimitReachedLabel As System.Windows.Forms.Label
        Private WithEvents itsSampleTimesExcludedPictureBox As System.Windows.Forms.PictureBox

    End Class

End Namespace
