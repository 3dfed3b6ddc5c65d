Namespace Dalrinor.ZalvaNexAP.Graphs.UI
Partial Class APGraphOptions
    Inherits System.Windows.Forms.UserControl

    Private WithEvents txtAllKeyword As System.Windows.Forms.TextBox
    Private WithEvents lblAllKeyword As System.Windows.Forms.Label
    Private WithEvents chkAbbreviateEntityStatisticNames As System.Windows.Forms.CheckBox
    Private WithEvents chkAbbreviateNotificationTypes As System.Windows.Forms.CheckBox
    Private WithEvents chkPromptOnNonGenericCannedGraph As System.Windows.Forms.CheckBox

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
    Private WithEvents cbxDateTimeFormat As Dalrinor.ZalvaNexAP.UI.DateTimeFormatComboBox
    Private WithEvents lblDateFormat As System.Windows.Forms.Label
    Private WithEvents lblNameTypesLine As System.Windows.Forms.Label
    Private WithEvents lblNameTypes As System.Windows.Forms.Label
    Private WithEvents lblMiscellaneousLine As System.Windows.Forms.Label
    Private WithEvents lblMiscellaneous As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.chkAbbreviateEntityStatisticNames = New System.Windows.Forms.CheckBox()
        Me.chkAbbreviateNotificationTypes = New System.Windows.Forms.CheckBox()
        Me.txtAllKeyword = New System.Windows.Forms.TextBox()
        Me.lblAllKeyword = New System.Windows.Forms.Label()
        Me.chkPromptOnNonGenericCannedGraph = New System.Windows.Forms.CheckBox()
        Me.cbxDateTimeFormat = New Dalrinor.ZalvaNexAP.UI.DateTimeFormatComboBox()
        Me.lblDateFormat = New System.Windows.Forms.Label()
        Me.lblNameTypesLine = New System.Windows.Forms.Label()
        Me.lblNameTypes = New System.Windows.Forms.Label()
        Me.lblMiscellaneousLine = New System.Windows.Forms.Label()
        Me.lblMiscellaneous = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'chkAbbreviateEntityStatisticNames
        '
        Me.chkAbbreviateEntityStatisticNames.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAbbreviateEntityStatisticNames.Location = New System.Drawing.Point(24, 32)
        Me.chkAbbreviateEntityStatisticNames.Name = "chkAbbreviateEntityStatisticNames"
        Me.chkAbbreviateEntityStatisticNames.Size = New System.Drawing.Size(376, 16)
        Me.chkAbbreviateEntityStatisticNames.TabIndex = 0
        Me.chkAbbreviateEntityStatisticNames.Text = "Abbreviate &Entity Type && Statistic Names"
        '
        'chkAbbreviateNotificationTypes
        '
        Me.chkAbbreviateNotificationTypes.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkAbbreviateNotificationTypes.Location = New System.Drawing.Point(24, 56)
        Me.chkAbbreviateNotificationTypes.Name = "chkAbbreviateNotificationTypes"
        Me.chkAbbreviateNotificationTypes.Size = New System.Drawing.Size(376, 16)
        Me.chkAbbreviateNotificationTypes.TabIndex = 1
        Me.chkAbbreviateNotificationTypes.Text = "Abbreviate &Notification Type Names"
        '
        'txtAllKeyword
        '
        Me.txtAllKeyword.Location = New System.Drawing.Point(128, 110)
        Me.txtAllKeyword.Name = "txtAllKeyword"
        Me.txtAllKeyword.Size = New System.Drawing.Size(112, 21)
        Me.txtAllKeyword.TabIndex = 2
        Me.txtAllKeyword.Text = "(all)"
        '
        'lblAllKeyword
        '
        Me.lblAllKeyword.AutoSize = True
        Me.lblAllKeyword.Location = New System.Drawing.Point(24, 112)
        Me.lblAllKeyword.Name = "lblAllKeyword"
        Me.lblAllKeyword.Size = New System.Drawing.Size(67, 17)
        Me.lblAllKeyword.TabIndex = 3
        Me.lblAllKeyword.Text = "All Keyword:"
        '
        'chkPromptOnNonGenericCannedGraph
        '
        Me.chkPromptOnNonGenericCannedGraph.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkPromptOnNonGenericCannedGraph.Checked = True
        Me.chkPromptOnNonGenericCannedGraph.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkPromptOnNonGenericCannedGraph.Location = New System.Drawing.Point(24, 176)
        Me.chkPromptOnNonGenericCannedGraph.Name = "chkPromptOnNonGenericCannedGraph"
        Me.chkPromptOnNonGenericCannedGraph.Size = New System.Drawing.Size(376, 16)
        Me.chkPromptOnNonGenericCannedGraph.TabIndex = 4
        Me.chkPromptOnNonGenericCannedGraph.Text = "&Warn when non-model graph created with specific entity names."
        '
        'cbxDateTimeFormat
        '
        Me.cbxDateTimeFormat.Location = New System.Drawing.Point(128, 136)
        Me.cbxDateTimeFormat.Name = "cbxDateTimeFormat"
        Me.cbxDateTimeFormat.SelectedMask = "d"
        Me.cbxDateTimeFormat.Size = New System.Drawing.Size(240, 21)
        Me.cbxDateTimeFormat.TabIndex = 5
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.Location = New System.Drawing.Point(24, 136)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.TabIndex = 6
        Me.lblDateFormat.Text = "Date/Time Format:"
        '
        'lblNameTypesLine
        '
        Me.lblNameTypesLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblNameTypesLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNameTypesLine.Location = New System.Drawing.Point(56, 15)
        Me.lblNameTypesLine.Name = "lblNameTypesLine"
        Me.lblNameTypesLine.Size = New System.Drawing.Size(344, 2)
        Me.lblNameTypesLine.TabIndex = 49
        '
        'lblNameTypes
        '
        Me.lblNameTypes.AutoSize = True
        Me.lblNameTypes.Location = New System.Drawing.Point(8, 8)
        Me.lblNameTypes.Name = "lblNameTypes"
        Me.lblNameTypes.Size = New System.Drawing.Size(38, 17)
        Me.lblNameTypes.TabIndex = 48
        Me.lblNameTypes.Text = "Names"
        '
        'lblMiscellaneousLine
        '
        Me.lblMiscellaneousLine.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMiscellaneousLine.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblMiscellaneousLine.Location = New System.Drawing.Point(88, 95)
        Me.lblMiscellaneousLine.Name = "lblMiscellaneousLine"
        Me.lblMiscellaneousLine.Size = New System.Drawing.Size(312, 2)
        Me.lblMiscellaneousLine.TabIndex = 51
        '
        'lblMiscellaneous
        '
        Me.lblMiscellaneous.AutoSize = True
        Me.lblMiscellaneous.Location = New System.Drawing.Point(8, 88)
        Me.lblMiscellaneous.Name = "lblMiscellaneous"
        Me.lblMiscellaneous.Size = New System.Drawing.Size(73, 17)
        Me.lblMiscellaneous.TabIndex = 50
        Me.lblMiscellaneous.Text = "Miscellaneous"
        '
        'APGraphOptions
        '
        Me.Controls.Add(Me.lblMiscellaneousLine)
        Me.Controls.Add(Me.lblMiscellaneous)
        Me.Controls.Add(Me.lblNameTypesLine)
        Me.Controls.Add(Me.lblNameTypes)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.cbxDateTimeFormat)
        Me.Controls.Add(Me.chkPromptOnNonGenericCannedGraph)
        Me.Controls.Add(Me.chkAbbreviateNotificationTypes)
        Me.Controls.Add(Me.chkAbbreviateEntityStatisticNames)
        Me.Controls.Add(Me.lblAllKeyword)
        Me.Controls.Add(Me.txtAllKeyword)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "APGraphOptions"
        Me.Size = New System.Drawing.Size(416, 264)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
