Namespace Dalrinor.ZalvaNexAP.UI
Partial Class MdiChildrenDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If

            ' Dispose managed resources.
            itsWindowsListView.Dispose()
            itsForm = Nothing

            GC.Collect()
            GC.WaitForPendingFinalizers()
        End If

        ' Clean up dialog.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents itsWindowsListView As System.Windows.Forms.ListView
    Private WithEvents btnActivate As System.Windows.Forms.Button
    Private WithEvents btnSave As System.Windows.Forms.Button
    Private WithEvents btnCloseWindows As System.Windows.Forms.Button
    Private WithEvents btnClose As System.Windows.Forms.Button

    Private WithEvents itsNameColumnHeader As System.Windows.Forms.ColumnHeader
    Private WithEvents itsPathColumnHeader As System.Windows.Forms.ColumnHeader

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        itsWindowsListView = New System.Windows.Forms.ListView
        itsNameColumnHeader = New System.Windows.Forms.ColumnHeader
        itsPathColumnHeader = New System.Windows.Forms.ColumnHeader
        btnActivate = New System.Windows.Forms.Button
        btnSave = New System.Windows.Forms.Button
        btnCloseWindows = New System.Windows.Forms.Button
        btnClose = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'itsWindowsListView
        '
        itsWindowsListView.Alignment = System.Windows.Forms.ListViewAlignment.Left
        itsWindowsListView.CausesValidation = False
        itsWindowsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {itsNameColumnHeader, itsPathColumnHeader})
        itsWindowsListView.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        itsWindowsListView.FullRowSelect = True
        itsWindowsListView.HideSelection = False
        itsWindowsListView.LabelWrap = False
        itsWindowsListView.Location = New System.Drawing.Point(9, 10)
        itsWindowsListView.Name = "itsWindowsListView"
        itsWindowsListView.Size = New System.Drawing.Size(380, 251)
        itsWindowsListView.TabIndex = 0
        itsWindowsListView.View = System.Windows.Forms.View.Details
        '
        'itsNameColumnHeader
        '
        itsNameColumnHeader.Text = "Name"
        itsNameColumnHeader.Width = 144
        '
        'itsPathColumnHeader
        '
        itsPathColumnHeader.Text = "Path"
        itsPathColumnHeader.Width = 218
        '
        'btnActivate
        '
        btnActivate.DialogResult = System.Windows.Forms.DialogResult.OK
        btnActivate.Enabled = False
        btnActivate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnActivate.Location = New System.Drawing.Point(398, 10)
        btnActivate.Name = "btnActivate"
        btnActivate.Size = New System.Drawing.Size(113, 23)
        btnActivate.TabIndex = 1
        btnActivate.Text = "&Activate"
        '
        'btnSave
        '
        btnSave.Enabled = False
        btnSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnSave.Location = New System.Drawing.Point(398, 39)
        btnSave.Name = "btnSave"
        btnSave.Size = New System.Drawing.Size(113, 23)
        btnSave.TabIndex = 2
        btnSave.Text = "&Save"
        '
        'btnCloseWindows
        '
        btnCloseWindows.Enabled = False
        btnCloseWindows.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnCloseWindows.Location = New System.Drawing.Point(398, 89)
        btnCloseWindows.Name = "btnCloseWindows"
        btnCloseWindows.Size = New System.Drawing.Size(113, 23)
        btnCloseWindows.TabIndex = 3
        btnCloseWindows.Text = "&Close Window(s)"
        '
        'btnClose
        '
        btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        btnClose.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        btnClose.Location = New System.Drawing.Point(435, 273)
        btnClose.Name = "btnClose"
        btnClose.Size = New System.Drawing.Size(77, 23)
        btnClose.TabIndex = 4
        btnClose.Text = "Close"
        '
        'MdiChildrenDialog
        '
        AcceptButton = btnActivate
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        CancelButton = btnClose
        ClientSize = New System.Drawing.Size(519, 307)
        Me.Controls.Add(btnClose)
        Me.Controls.Add(btnCloseWindows)
        Me.Controls.Add(btnSave)
        Me.Controls.Add(btnActivate)
        Me.Controls.Add(itsWindowsListView)
        Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        Name = "MdiChildrenDialog"
        StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Text = "Windows"
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
