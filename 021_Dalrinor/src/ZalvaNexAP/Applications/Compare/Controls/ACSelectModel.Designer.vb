Namespace ZalvaNexAP.Applications.Compare.Controls
    Partial Class ACSelectModel
        Inherits System.Windows.Forms.UserControl
#Region " Windows Form Designer generated code "

        'UserControl overrides dispose to clean up the component list.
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

        Friend WithEvents txtSelection As System.Windows.Forms.TextBox
        Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
        Friend WithEvents TreeViewImageList As System.Windows.Forms.ImageList
        'NOTE: The following procedure is required by the Windows Form Designer
        'It can be modified using the Windows Form Designer.  
        'Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
            Me.components = New System.ComponentModel.Container()
            Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(ACSelectModel))
            Me.txtSelection = New System.Windows.Forms.TextBox()
            Me.TreeView1 = New System.Windows.Forms.TreeView()
            Me.TreeViewImageList = New System.Windows.Forms.ImageList(Me.components)
            Me.SuspendLayout()
            '
            'txtSelection
            '
            Me.txtSelection.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.txtSelection.Location = New System.Drawing.Point(8, 8)
            Me.txtSelection.Name = "txtSelection"
            Me.txtSelection.ReadOnly = True
            Me.txtSelection.Size = New System.Drawing.Size(168, 20)
            Me.txtSelection.TabIndex = 0
            Me.txtSelection.Text = ""
            '
            'TreeView1
            '
            Me.TreeView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                        Or System.Windows.Forms.AnchorStyles.Left) _
                        Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
            Me.TreeView1.HideSelection = False
            Me.TreeView1.ImageList = Me.TreeViewImageList
            Me.TreeView1.Location = New System.Drawing.Point(8, 32)
            Me.TreeView1.Name = "TreeView1"
            Me.TreeView1.Size = New System.Drawing.Size(168, 216)
            Me.TreeView1.TabIndex = 1
            '
            'TreeViewImageList
            '
            Me.TreeViewImageList.ImageSize = New System.Drawing.Size(16, 16)
            Me.TreeViewImageList.ImageStream = CType(resources.GetObject("TreeViewImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
            Me.TreeViewImageList.TransparentColor = System.Drawing.Color.Transparent
            '
            'ACSelectModel
            '
            Me.Controls.Add(Me.TreeView1)
            Me.Controls.Add(Me.txtSelection)
            Me.Name = "ACSelectModel"
            Me.Size = New System.Drawing.Size(184, 256)
            Me.ResumeLayout(False)

        End Sub

#End Region
    End Class
End Namespace
