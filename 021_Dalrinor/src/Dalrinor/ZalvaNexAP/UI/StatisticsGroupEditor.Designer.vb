Imports System.ComponentModel
Imports Dalrinor.ZalvaNexAP.Common
Imports Dalrinor.ZalvaNexAP.Collections

Namespace Dalrinor.ZalvaNexAP.UI
Partial Class StatisticsGroupEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        If Not IsNothing(itsStatGroups) Then WatchCollection(itsStatGroups, False)

        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Private WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Private WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Private WithEvents lblEntityType As System.Windows.Forms.Label
    Private WithEvents lblEntityName As System.Windows.Forms.Label
    Private WithEvents lblRelatedEntities As System.Windows.Forms.Label
    Private WithEvents lblStatistics As System.Windows.Forms.Label
    Private WithEvents lvEntityStats As System.Windows.Forms.ListView
    Private WithEvents cbxEntityName As System.Windows.Forms.ComboBox
    Private WithEvents cbxStatistics As System.Windows.Forms.ComboBox
    Private WithEvents cbxEntityType As System.Windows.Forms.ComboBox
    Private WithEvents btnAdd As System.Windows.Forms.Button
    Private WithEvents btnRemove As System.Windows.Forms.Button
    Private WithEvents btnRemoveAll As System.Windows.Forms.Button
    Private WithEvents cbxRelatedEntities As System.Windows.Forms.ComboBox
    Private WithEvents btnReplace As System.Windows.Forms.Button
    Private WithEvents btnUp As System.Windows.Forms.Button
    Private WithEvents btnDown As System.Windows.Forms.Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(StatisticsGroupEditor))
        Me.lblStatistics = New System.Windows.Forms.Label
        Me.lblRelatedEntities = New System.Windows.Forms.Label
        Me.lblEntityName = New System.Windows.Forms.Label
        Me.lblEntityType = New System.Windows.Forms.Label
        Me.cbxRelatedEntities = New System.Windows.Forms.ComboBox
        Me.btnRemoveAll = New System.Windows.Forms.Button
        Me.btnRemove = New System.Windows.Forms.Button
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnAdd = New System.Windows.Forms.Button
        Me.cbxEntityType = New System.Windows.Forms.ComboBox
        Me.cbxEntityName = New System.Windows.Forms.ComboBox
        Me.lvEntityStats = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader3 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader4 = New System.Windows.Forms.ColumnHeader
        Me.cbxStatistics = New System.Windows.Forms.ComboBox
        Me.btnUp = New System.Windows.Forms.Button
        Me.btnDown = New System.Windows.Forms.Button
        Me.itsDurationStatUnitComboBox = New Dalrinor.ZalvaNexAP.UI.DateTimeUnitComboBox
        Me.lblDateTimeStatUnitComboBox = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblStatistics
        '
        Me.lblStatistics.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStatistics.Location = New System.Drawing.Point(416, 4)
        Me.lblStatistics.Name = "lblStatistics"
        Me.lblStatistics.Size = New System.Drawing.Size(64, 16)
        Me.lblStatistics.TabIndex = 14
        Me.lblStatistics.Text = "Statistics:"
        '
        'lblRelatedEntities
        '
        Me.lblRelatedEntities.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRelatedEntities.Location = New System.Drawing.Point(281, 4)
        Me.lblRelatedEntities.Name = "lblRelatedEntities"
        Me.lblRelatedEntities.Size = New System.Drawing.Size(64, 16)
        Me.lblRelatedEntities.TabIndex = 13
        Me.lblRelatedEntities.Text = "Contents:"
        '
        'lblEntityName
        '
        Me.lblEntityName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityName.Location = New System.Drawing.Point(155, 4)
        Me.lblEntityName.Name = "lblEntityName"
        Me.lblEntityName.Size = New System.Drawing.Size(72, 16)
        Me.lblEntityName.TabIndex = 12
        Me.lblEntityName.Text = "Entity Name:"
        '
        'lblEntityType
        '
        Me.lblEntityType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEntityType.Location = New System.Drawing.Point(4, 4)
        Me.lblEntityType.Name = "lblEntityType"
        Me.lblEntityType.Size = New System.Drawing.Size(64, 16)
        Me.lblEntityType.TabIndex = 11
        Me.lblEntityType.Text = "Entity Type:"
        '
        'cbxRelatedEntities
        '
        Me.cbxRelatedEntities.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxRelatedEntities.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxRelatedEntities.ItemHeight = 13
        Me.cbxRelatedEntities.Location = New System.Drawing.Point(281, 20)
        Me.cbxRelatedEntities.Name = "cbxRelatedEntities"
        Me.cbxRelatedEntities.Size = New System.Drawing.Size(128, 21)
        Me.cbxRelatedEntities.TabIndex = 2
        '
        'btnRemoveAll
        '
        Me.btnRemoveAll.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemoveAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemoveAll.Location = New System.Drawing.Point(506, 142)
        Me.btnRemoveAll.Name = "btnRemoveAll"
        Me.btnRemoveAll.Size = New System.Drawing.Size(82, 24)
        Me.btnRemoveAll.TabIndex = 7
        Me.btnRemoveAll.Text = "Remove A&ll"
        '
        'btnRemove
        '
        Me.btnRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnRemove.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRemove.Location = New System.Drawing.Point(506, 112)
        Me.btnRemove.Name = "btnRemove"
        Me.btnRemove.Size = New System.Drawing.Size(82, 24)
        Me.btnRemove.TabIndex = 6
        Me.btnRemove.Text = "&Remove"
        '
        'btnReplace
        '
        Me.btnReplace.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReplace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplace.Location = New System.Drawing.Point(506, 82)
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(82, 24)
        Me.btnReplace.TabIndex = 5
        Me.btnReplace.Text = "R&eplace"
        '
        'btnAdd
        '
        Me.btnAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAdd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Location = New System.Drawing.Point(506, 52)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(82, 24)
        Me.btnAdd.TabIndex = 4
        Me.btnAdd.Text = "&Add"
        '
        'cbxEntityType
        '
        Me.cbxEntityType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxEntityType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxEntityType.ItemHeight = 13
        Me.cbxEntityType.Location = New System.Drawing.Point(4, 20)
        Me.cbxEntityType.Name = "cbxEntityType"
        Me.cbxEntityType.Size = New System.Drawing.Size(144, 21)
        Me.cbxEntityType.TabIndex = 0
        '
        'cbxEntityName
        '
        Me.cbxEntityName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxEntityName.ItemHeight = 13
        Me.cbxEntityName.Items.AddRange(New Object() {"(All)", "OperClassA", "OperClassB", "StnA1", "StnB1", "StnC1", "StnFamA", "StnFamB"})
        Me.cbxEntityName.Location = New System.Drawing.Point(155, 20)
        Me.cbxEntityName.Name = "cbxEntityName"
        Me.cbxEntityName.Size = New System.Drawing.Size(119, 21)
        Me.cbxEntityName.TabIndex = 1
        '
        'lvEntityStats
        '
        Me.lvEntityStats.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvEntityStats.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.lvEntityStats.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lvEntityStats.FullRowSelect = True
        Me.lvEntityStats.GridLines = True
        Me.lvEntityStats.HideSelection = False
        Me.lvEntityStats.Location = New System.Drawing.Point(4, 52)
        Me.lvEntityStats.Name = "lvEntityStats"
        Me.lvEntityStats.Size = New System.Drawing.Size(472, 115)
        Me.lvEntityStats.TabIndex = 8
        Me.lvEntityStats.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Entity Type"
        Me.ColumnHeader1.Width = 112
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Entity Name"
        Me.ColumnHeader2.Width = 104
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Contents"
        Me.ColumnHeader3.Width = 78
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Statistic"
        Me.ColumnHeader4.Width = 174
        '
        'cbxStatistics
        '
        Me.cbxStatistics.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbxStatistics.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbxStatistics.ItemHeight = 13
        Me.cbxStatistics.Location = New System.Drawing.Point(416, 20)
        Me.cbxStatistics.Name = "cbxStatistics"
        Me.cbxStatistics.Size = New System.Drawing.Size(172, 21)
        Me.cbxStatistics.TabIndex = 3
        '
        'btnUp
        '
        Me.btnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnUp.Enabled = False
        Me.btnUp.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnUp.Location = New System.Drawing.Point(482, 52)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(18, 16)
        Me.btnUp.TabIndex = 9
        '
        'btnDown
        '
        Me.btnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnDown.Enabled = False
        Me.btnDown.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnDown.Location = New System.Drawing.Point(482, 68)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(18, 16)
        Me.btnDown.TabIndex = 10
        '
        'itsDurationStatUnitComboBox
        '
        Me.itsDurationStatUnitComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.itsDurationStatUnitComboBox.DateTimeUnit = Dalrinor.ZalvaNexAP.UI.DateTimeUnitType.SupportedAPUnit
        Me.itsDurationStatUnitComboBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itsDurationStatUnitComboBox.Location = New System.Drawing.Point(120, 171)
        Me.itsDurationStatUnitComboBox.Name = "itsDurationStatUnitComboBox"
        Me.itsDurationStatUnitComboBox.Size = New System.Drawing.Size(72, 21)
        Me.itsDurationStatUnitComboBox.TabIndex = 15
        '
        'lblDateTimeStatUnitComboBox
        '
        Me.lblDateTimeStatUnitComboBox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDateTimeStatUnitComboBox.AutoSize = True
        Me.lblDateTimeStatUnitComboBox.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateTimeStatUnitComboBox.Location = New System.Drawing.Point(8, 173)
        Me.lblDateTimeStatUnitComboBox.Name = "lblDateTimeStatUnitComboBox"
        Me.lblDateTimeStatUnitComboBox.Size = New System.Drawing.Size(117, 17)
        Me.lblDateTimeStatUnitComboBox.TabIndex = 16
        Me.lblDateTimeStatUnitComboBox.Text = "Duration Statistic Unit:"
        '
        'StatisticsGroupEditor
        '
        Me.AutoScroll = True
        Me.AutoScrollMinSize = New System.Drawing.Size(592, 198)
        Me.Controls.Add(Me.itsDurationStatUnitComboBox)
        Me.Controls.Add(Me.lblDateTimeStatUnitComboBox)
        Me.Controls.Add(Me.btnDown)
        Me.Controls.Add(Me.btnUp)
        Me.Controls.Add(Me.cbxStatistics)
        Me.Controls.Add(Me.lvEntityStats)
        Me.Controls.Add(Me.cbxEntityName)
        Me.Controls.Add(Me.lblStatistics)
        Me.Controls.Add(Me.lblRelatedEntities)
        Me.Controls.Add(Me.lblEntityName)
        Me.Controls.Add(Me.lblEntityType)
        Me.Controls.Add(Me.cbxRelatedEntities)
        Me.Controls.Add(Me.btnRemoveAll)
        Me.Controls.Add(Me.btnRemove)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.cbxEntityType)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "StatisticsGroupEditor"
        Me.Size = New System.Drawing.Size(592, 198)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents itsDurationStatUnitComboBox As UI.DateTimeUnitComboBox
    Private WithEvents lblDateTimeStatUnitComboBox As System.Windows.Forms.Label
End Class
End Namespace
