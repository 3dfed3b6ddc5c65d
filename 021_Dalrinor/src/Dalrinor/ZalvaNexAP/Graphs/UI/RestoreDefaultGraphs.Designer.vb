Option Strict On
Option Explicit On 

Namespace Dalrinor.ZalvaNexAP.Graphs.UI
Partial Class RestoreDefaultGraphs
    Inherits System.Windows.Forms.Form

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
    Private WithEvents itsGraphListView As Dalrinor.ZalvaNexAP.Graphs.UI.APGraphListView
    Private WithEvents Button1 As System.Windows.Forms.Button
    Private WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents Label1 As System.Windows.Forms.Label
    Private WithEvents btnSelectAll As System.Windows.Forms.Button
    Private WithEvents btnUnselectAll As System.Windows.Forms.Button
    Private WithEvents btnSelectDeletedGraphs As System.Windows.Forms.Button
    Private WithEvents btnSelectExistingGraphs As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnSelectAll = New System.Windows.Forms.Button
        Me.btnUnselectAll = New System.Windows.Forms.Button
        Me.btnSelectDeletedGraphs = New System.Windows.Forms.Button
        Me.btnSelectExistingGraphs = New System.Windows.Forms.Button
        Me.itsGraphListView = New Dalrinor.ZalvaNexAP.Graphs.UI.APGraphListView
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Button1.Location = New System.Drawing.Point(304, 305)
        Me.Button1.Name = "Button1"
        Me.Button1.TabIndex = 5
        Me.Button1.Text = "&Restore"
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button2.Location = New System.Drawing.Point(384, 305)
        Me.Button2.Name = "Button2"
        Me.Button2.TabIndex = 6
        Me.Button2.Text = "&Cancel"
        '
        'Label1
        '
        Me.Label1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Location = New System.Drawing.Point(5, 296)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(458, 2)
        Me.Label1.TabIndex = 7
        '
        'btnSelectAll
        '
        Me.btnSelectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectAll.Location = New System.Drawing.Point(320, 8)
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(136, 23)
        Me.btnSelectAll.TabIndex = 1
        Me.btnSelectAll.Text = "Select &All"
        '
        'btnUnselectAll
        '
        Me.btnUnselectAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUnselectAll.Location = New System.Drawing.Point(320, 95)
        Me.btnUnselectAll.Name = "btnUnselectAll"
        Me.btnUnselectAll.Size = New System.Drawing.Size(136, 23)
        Me.btnUnselectAll.TabIndex = 4
        Me.btnUnselectAll.Text = "&Unselect All"
        '
        'btnSelectDeletedGraphs
        '
        Me.btnSelectDeletedGraphs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectDeletedGraphs.Location = New System.Drawing.Point(320, 66)
        Me.btnSelectDeletedGraphs.Name = "btnSelectDeletedGraphs"
        Me.btnSelectDeletedGraphs.Size = New System.Drawing.Size(136, 23)
        Me.btnSelectDeletedGraphs.TabIndex = 3
        Me.btnSelectDeletedGraphs.Text = "Select &Deleted Graphs"
        '
        'btnSelectExistingGraphs
        '
        Me.btnSelectExistingGraphs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSelectExistingGraphs.Location = New System.Drawing.Point(320, 37)
        Me.btnSelectExistingGraphs.Name = "btnSelectExistingGraphs"
        Me.btnSelectExistingGraphs.Size = New System.Drawing.Size(136, 23)
        Me.btnSelectExistingGraphs.TabIndex = 2
        Me.btnSelectExistingGraphs.Text = "Select &Existing Graphs"
        '
        'itsGraphListView
        '
        Me.itsGraphListView.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.itsGraphListView.CheckBoxes = True
        Me.itsGraphListView.DescriptionWidth = 200
        Me.itsGraphListView.Graphs = Nothing
        Me.itsGraphListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.itsGraphListView.HideSelection = False
        Me.itsGraphListView.Location = New System.Drawing.Point(8, 8)
        Me.itsGraphListView.MultiSelect = False
        Me.itsGraphListView.Name = "itsGraphListView"
        Me.itsGraphListView.NameWidth = 110
        Me.itsGraphListView.Size = New System.Drawing.Size(304, 274)
        Me.itsGraphListView.TabIndex = 0
        Me.itsGraphListView.ToBeCheckedList = Nothing
        Me.itsGraphListView.View = System.Windows.Forms.View.List
        '
        'RestoreDefaultGraphs
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.ClientSize = New System.Drawing.Size(466, 335)
        Me.Controls.Add(Me.itsGraphListView)
        Me.Controls.Add(Me.btnSelectAll)
        Me.Controls.Add(Me.btnSelectExistingGraphs)
        Me.Controls.Add(Me.btnSelectDeletedGraphs)
        Me.Controls.Add(Me.btnUnselectAll)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RestoreDefaultGraphs"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Default Graphs"
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
