Option Strict On
Option Explicit On 

Partial Class APOpenGanttViewList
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lstGanttViews As System.Windows.Forms.ListBox
    Friend WithEvents cmdActivate As System.Windows.Forms.Button
    Friend WithEvents cmdCloseWin As System.Windows.Forms.Button
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lstGanttViews = New System.Windows.Forms.ListBox
        Me.cmdActivate = New System.Windows.Forms.Button
        Me.cmdCloseWin = New System.Windows.Forms.Button
        Me.cmdClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstGanttViews
        '
        Me.lstGanttViews.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstGanttViews.HorizontalScrollbar = True
        Me.lstGanttViews.Location = New System.Drawing.Point(16, 16)
        Me.lstGanttViews.Name = "lstGanttViews"
        Me.lstGanttViews.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.lstGanttViews.Size = New System.Drawing.Size(352, 238)
        Me.lstGanttViews.TabIndex = 0
        Me.lstGanttViews.TabStop = False
        '
        'cmdActivate
        '
        Me.cmdActivate.Enabled = False
        Me.cmdActivate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdActivate.Location = New System.Drawing.Point(376, 16)
        Me.cmdActivate.Name = "cmdActivate"
        Me.cmdActivate.Size = New System.Drawing.Size(104, 23)
        Me.cmdActivate.TabIndex = 1
        Me.cmdActivate.Text = "Activate"
        '
        'cmdCloseWin
        '
        Me.cmdCloseWin.Enabled = False
        Me.cmdCloseWin.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCloseWin.Location = New System.Drawing.Point(376, 56)
        Me.cmdCloseWin.Name = "cmdCloseWin"
        Me.cmdCloseWin.Size = New System.Drawing.Size(104, 23)
        Me.cmdCloseWin.TabIndex = 2
        Me.cmdCloseWin.Text = "Close Window(s)"
        '
        'cmdClose
        '
        Me.cmdClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdClose.Location = New System.Drawing.Point(400, 264)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.TabIndex = 3
        Me.cmdClose.Text = "Close"
        '
        'APOpenGanttViewList
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(488, 301)
        Me.Controls.Add(Me.cmdClose)
        Me.Controls.Add(Me.cmdCloseWin)
        Me.Controls.Add(Me.cmdActivate)
        Me.Controls.Add(Me.lstGanttViews)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "APOpenGanttViewList"
        Me.Text = "Windows"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
