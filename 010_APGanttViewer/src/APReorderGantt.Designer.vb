Partial Class APReorderGantt
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lstEntities As System.Windows.Forms.ListView
    Friend WithEvents lstEntitiesMenu As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuImageProvider As Dalrinor.ZalvaNexAP.UI.MenuImageProvider
    Friend WithEvents imgList As System.Windows.Forms.ImageList
    Friend WithEvents mnuDelete As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSort As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Standard Dispose pattern
        If disposing Then
            If components IsNot Nothing Then components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(APReorderGantt))
        Me.lstEntities = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.lstEntitiesMenu = New System.Windows.Forms.ContextMenu
        Me.mnuSort = New System.Windows.Forms.MenuItem
        Me.mnuDelete = New System.Windows.Forms.MenuItem
        Me.cmdOK = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.mnuImageProvider = New Dalrinor.ZalvaNexAP.UI.MenuImageProvider(Me.components)
        Me.imgList = New System.Windows.Forms.ImageList(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lstEntities
        '
        Me.lstEntities.AllowDrop = True
        Me.lstEntities.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstEntities.AutoArrange = False
        Me.lstEntities.CheckBoxes = True
        Me.lstEntities.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.lstEntities.ContextMenu = Me.lstEntitiesMenu
        Me.lstEntities.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstEntities.FullRowSelect = True
        Me.lstEntities.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstEntities.Location = New System.Drawing.Point(8, 8)
        Me.lstEntities.Name = "lstEntities"
        Me.lstEntities.Size = New System.Drawing.Size(216, 296)
        Me.lstEntities.TabIndex = 11
        Me.lstEntities.TabStop = False
        Me.lstEntities.View = System.Windows.Forms.View.Details
        '
        'lstEntitiesMenu
        '
        Me.lstEntitiesMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuSort, Me.mnuDelete})
        '
        'mnuSort
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuSort, 1)
        Me.mnuSort.Index = 0
        Me.mnuSort.OwnerDraw = True
        Me.mnuSort.Text = "&Sort"
        '
        'mnuDelete
        '
        Me.mnuImageProvider.SetImageIndex(Me.mnuDelete, 0)
        Me.mnuDelete.Index = 1
        Me.mnuDelete.OwnerDraw = True
        Me.mnuDelete.Text = "&Delete"
        '
        'cmdOK
        '
        Me.cmdOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdOK.Location = New System.Drawing.Point(68, 339)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCancel.Location = New System.Drawing.Point(148, 339)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Cancel"
        '
        'mnuImageProvider
        '
        Me.mnuImageProvider.ImageList = Me.imgList
        '
        'imgList
        '
        Me.imgList.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgList.ImageStream = CType(resources.GetObject("imgList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgList.TransparentColor = System.Drawing.Color.Transparent
        '
        'Label1
        '
        Me.Label1.Image = CType(resources.GetObject("Label1.Image"), System.Drawing.Image)
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label1.Location = New System.Drawing.Point(8, 312)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 23)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "      = Entity Locked"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cmdUpdate
        '
        Me.cmdUpdate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdUpdate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.Location = New System.Drawing.Point(148, 312)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.TabIndex = 0
        Me.cmdUpdate.Text = "Update"
        '
        'APReorderGantt
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 14)
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(232, 368)
        Me.Controls.Add(Me.cmdUpdate)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lstEntities)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuImageProvider.SetForceMenuOwnerDrawEvents(Me, False)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "APReorderGantt"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Reorder Gantt Entities"
        Me.ResumeLayout(False)

    End Sub

End Class
