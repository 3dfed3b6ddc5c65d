Namespace ZalvaNexAP.Applications.Compare.Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ACPathBox
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents cmdHistoryList As System.Windows.Forms.Button
    Friend WithEvents txtData As ACTextBox

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.cmdBrowse = New System.Windows.Forms.Button
        Me.cmdHistoryList = New System.Windows.Forms.Button
        Me.MenuHistory = New System.Windows.Forms.ContextMenu
        Me.mnuHist1 = New System.Windows.Forms.MenuItem
        Me.mnuHist2 = New System.Windows.Forms.MenuItem
        Me.mnuHist3 = New System.Windows.Forms.MenuItem
        Me.mnuHist4 = New System.Windows.Forms.MenuItem
        Me.mnuHist5 = New System.Windows.Forms.MenuItem
        Me.mnuHist6 = New System.Windows.Forms.MenuItem
        Me.mnuHist7 = New System.Windows.Forms.MenuItem
        Me.mnuHist8 = New System.Windows.Forms.MenuItem
        Me.mnuHist9 = New System.Windows.Forms.MenuItem
        Me.txtData = New ZalvaNexAP.Applications.Compare.Controls.ACTextBox
        Me.SuspendLayout()
        '
        'cmdBrowse
        '
        Me.cmdBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdBrowse.Location = New System.Drawing.Point(68, 0)
        Me.cmdBrowse.Name = "cmdBrowse"
        Me.cmdBrowse.Size = New System.Drawing.Size(24, 21)
        Me.cmdBrowse.TabIndex = 2
        Me.cmdBrowse.TabStop = False
        Me.cmdBrowse.Text = "..."
        '
        'cmdHistoryList
        '
        Me.cmdHistoryList.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdHistoryList.ContextMenu = Me.MenuHistory
        Me.cmdHistoryList.Location = New System.Drawing.Point(50, 0)
        Me.cmdHistoryList.Name = "cmdHistoryList"
        Me.cmdHistoryList.Size = New System.Drawing.Size(18, 21)
        Me.cmdHistoryList.TabIndex = 1
        Me.cmdHistoryList.TabStop = False
        '
        'MenuHistory
        '
        Me.MenuHistory.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHist1, Me.mnuHist2, Me.mnuHist3, Me.mnuHist4, Me.mnuHist5, Me.mnuHist6, Me.mnuHist7, Me.mnuHist8, Me.mnuHist9})
        '
        'mnuHist1
        '
        Me.mnuHist1.Index = 0
        Me.mnuHist1.Text = "&1"
        Me.mnuHist1.Visible = False
        '
        'mnuHist2
        '
        Me.mnuHist2.Index = 1
        Me.mnuHist2.Text = "&2"
        Me.mnuHist2.Visible = False
        '
        'mnuHist3
        '
        Me.mnuHist3.Index = 2
        Me.mnuHist3.Text = "&3"
        Me.mnuHist3.Visible = False
        '
        'mnuHist4
        '
        Me.mnuHist4.Index = 3
        Me.mnuHist4.Text = "&4"
        Me.mnuHist4.Visible = False
        '
        'mnuHist5
        '
        Me.mnuHist5.Index = 4
        Me.mnuHist5.Text = "&5"
        Me.mnuHist5.Visible = False
        '
        'mnuHist6
        '
        Me.mnuHist6.Index = 5
        Me.mnuHist6.Text = "&6"
        Me.mnuHist6.Visible = False
        '
        'mnuHist7
        '
        Me.mnuHist7.Index = 6
        Me.mnuHist7.Text = "&7"
        Me.mnuHist7.Visible = False
        '
        'mnuHist8
        '
        Me.mnuHist8.Index = 7
        Me.mnuHist8.Text = "&8"
        Me.mnuHist8.Visible = False
        '
        'mnuHist9
        '
        Me.mnuHist9.Index = 8
        Me.mnuHist9.Text = "&9"
        Me.mnuHist9.Visible = False
        '
        'txtData
        '
        Me.txtData.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtData.Location = New System.Drawing.Point(0, 0)
        Me.txtData.Name = "txtData"
        Me.txtData.Size = New System.Drawing.Size(50, 21)
        Me.txtData.TabIndex = 0
        Me.txtData.Text = ""
        '
        'ACPathBox
        '
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.cmdHistoryList)
        Me.Controls.Add(Me.cmdBrowse)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ACPathBox"
        Me.Size = New System.Drawing.Size(92, 21)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MenuHistory As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuHist1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist8 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHist9 As System.Windows.Forms.MenuItem

End Class
End Namespace
