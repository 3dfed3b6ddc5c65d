<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DoSomeRunsFrm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DoSomeRunsFrm))
        Me.btnCancel = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.lblMessage = New System.Windows.Forms.Label
        Me.lblEstimate = New System.Windows.Forms.Label
        Me.lstAnalysis = New System.Windows.Forms.ListView
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.colRunCnt = New System.Windows.Forms.ColumnHeader
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(204, 218)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(75, 23)
        Me.btnCancel.TabIndex = 2
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.Location = New System.Drawing.Point(123, 218)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(75, 23)
        Me.btnOK.TabIndex = 1
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.AutoSize = True
        Me.lblMessage.Location = New System.Drawing.Point(0, 9)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(238, 13)
        Me.lblMessage.TabIndex = 6
        Me.lblMessage.Text = "Select the analyses whose runs should be done."
        '
        'lblEstimate
        '
        Me.lblEstimate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblEstimate.AutoSize = True
        Me.lblEstimate.Location = New System.Drawing.Point(0, 189)
        Me.lblEstimate.Name = "lblEstimate"
        Me.lblEstimate.Size = New System.Drawing.Size(64, 13)
        Me.lblEstimate.TabIndex = 7
        Me.lblEstimate.Text = "<estimate>"
        '
        'lstAnalysis
        '
        Me.lstAnalysis.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lstAnalysis.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstAnalysis.AutoArrange = False
        Me.lstAnalysis.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstAnalysis.CheckBoxes = True
        Me.lstAnalysis.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.colRunCnt})
        Me.lstAnalysis.FullRowSelect = True
        Me.lstAnalysis.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.lstAnalysis.HideSelection = False
        Me.lstAnalysis.Location = New System.Drawing.Point(3, 25)
        Me.lstAnalysis.MultiSelect = False
        Me.lstAnalysis.Name = "lstAnalysis"
        Me.lstAnalysis.ShowGroups = False
        Me.lstAnalysis.Size = New System.Drawing.Size(276, 161)
        Me.lstAnalysis.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstAnalysis.TabIndex = 0
        Me.lstAnalysis.UseCompatibleStateImageBehavior = False
        Me.lstAnalysis.View = System.Windows.Forms.View.Details
        '
        'DoSomeRunsFrm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(282, 246)
        Me.Controls.Add(Me.lstAnalysis)
        Me.Controls.Add(Me.lblEstimate)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblMessage)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "DoSomeRunsFrm"
        Me.Text = "Do Some Runs"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents lblEstimate As System.Windows.Forms.Label
    Friend WithEvents lstAnalysis As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents colRunCnt As System.Windows.Forms.ColumnHeader
End Class
