Partial Class APModelForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkDebug As System.Windows.Forms.CheckBox
    Friend WithEvents chkBreakpoint As System.Windows.Forms.CheckBox
    Friend WithEvents txtModel As System.Windows.Forms.TextBox
    Friend WithEvents txtDays As System.Windows.Forms.TextBox
    Friend WithEvents cboRunType As System.Windows.Forms.ComboBox
    Friend WithEvents txtRunName As System.Windows.Forms.TextBox
    Friend WithEvents txtNumberOfRuns As System.Windows.Forms.TextBox
    Friend WithEvents txtSeedInc As System.Windows.Forms.TextBox
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents tabRunOptions As System.Windows.Forms.TabPage
    Friend WithEvents tabExtensions As System.Windows.Forms.TabPage
    Friend WithEvents tabGraphs As System.Windows.Forms.TabPage
    Friend WithEvents tabResults As System.Windows.Forms.TabPage
    Friend WithEvents lblComment As System.Windows.Forms.Label
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents txtComment As System.Windows.Forms.TextBox
    Friend WithEvents txtDescription As System.Windows.Forms.TextBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents modelTabControl As System.Windows.Forms.TabControl
    Friend WithEvents lstExtensions As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtExtASIVar As System.Windows.Forms.TextBox
    Friend WithEvents tabDetails As System.Windows.Forms.TabPage
    Friend WithEvents txtID As System.Windows.Forms.TextBox
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents txtID2 As System.Windows.Forms.TextBox
    Friend WithEvents txtModel2 As System.Windows.Forms.TextBox
    Friend WithEvents lblID2 As System.Windows.Forms.Label
    Friend WithEvents lblModel2 As System.Windows.Forms.Label
    Friend WithEvents txtID3 As System.Windows.Forms.TextBox
    Friend WithEvents txtModel3 As System.Windows.Forms.TextBox
    Friend WithEvents lblID3 As System.Windows.Forms.Label
    Friend WithEvents lblModel3 As System.Windows.Forms.Label
    Friend WithEvents lblRunName As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfRuns As System.Windows.Forms.Label
    Friend WithEvents lblSeedInc As System.Windows.Forms.Label
    Friend WithEvents cmdImport As System.Windows.Forms.Button
    Friend WithEvents cmdEdit As System.Windows.Forms.Button
    Friend WithEvents cmdRun As System.Windows.Forms.Button
    Friend WithEvents lblSeclectRun As System.Windows.Forms.Label
    Friend WithEvents lblDetails As System.Windows.Forms.Label
    Friend WithEvents cmdMessage As System.Windows.Forms.Button
    Friend WithEvents cmdReports As System.Windows.Forms.Button
    Friend WithEvents itsGraphEditor As Dalrinor.ZalvaNexAP.Graphs.UI.APGraphEditor
    Friend WithEvents picCaution As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GrpModelEditor As System.Windows.Forms.GroupBox
    Friend WithEvents GrpRunOptions As System.Windows.Forms.GroupBox
    Friend WithEvents GrpSelectedGraphs As System.Windows.Forms.GroupBox
    Friend WithEvents GrpView As System.Windows.Forms.GroupBox
    Friend WithEvents radioRuntimeGraphsNone As System.Windows.Forms.RadioButton
    Friend WithEvents radioRuntimeGraphsAll As System.Windows.Forms.RadioButton
    Friend WithEvents radioRuntimeGraphsAsDefined As System.Windows.Forms.RadioButton
    Friend WithEvents itsModelResultsView As APModelResultsListView
    Friend WithEvents itsModelResultTreeView As APModelResultsTreeView
    Friend WithEvents itsResultsViewPanel As System.Windows.Forms.Panel
    Friend WithEvents itsRunResultsDetailPanel As System.Windows.Forms.Panel
    Friend WithEvents itsResultsTreeListSplitter As System.Windows.Forms.Splitter
    Friend WithEvents itsRunsViewPanel As System.Windows.Forms.Panel
    Friend WithEvents cmdGantts As System.Windows.Forms.Button
    Friend WithEvents cmdGraphs As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboOutFormat As System.Windows.Forms.ComboBox
    Friend WithEvents chkRuntimeChecks As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(APModelForm))
        Me.modelTabControl = New System.Windows.Forms.TabControl
        Me.tabDetails = New System.Windows.Forms.TabPage
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.txtDescription = New System.Windows.Forms.TextBox
        Me.txtComment = New System.Windows.Forms.TextBox
        Me.lblDescription = New System.Windows.Forms.Label
        Me.lblComment = New System.Windows.Forms.Label
        Me.txtID = New System.Windows.Forms.TextBox
        Me.lblID = New System.Windows.Forms.Label
        Me.lblModel = New System.Windows.Forms.Label
        Me.GrpModelEditor = New System.Windows.Forms.GroupBox
        Me.cmdImport = New System.Windows.Forms.Button
        Me.cmdEdit = New System.Windows.Forms.Button
        Me.tabExtensions = New System.Windows.Forms.TabPage
        Me.txtID3 = New System.Windows.Forms.TextBox
        Me.txtModel3 = New System.Windows.Forms.TextBox
        Me.lblID3 = New System.Windows.Forms.Label
        Me.lblModel3 = New System.Windows.Forms.Label
        Me.txtExtASIVar = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.lstExtensions = New System.Windows.Forms.ListView
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader
        Me.tabGraphs = New System.Windows.Forms.TabPage
        Me.itsGraphEditor = New Dalrinor.ZalvaNexAP.Graphs.UI.APGraphEditor
        Me.tabRunOptions = New System.Windows.Forms.TabPage
        Me.txtID2 = New System.Windows.Forms.TextBox
        Me.txtModel2 = New System.Windows.Forms.TextBox
        Me.lblID2 = New System.Windows.Forms.Label
        Me.lblModel2 = New System.Windows.Forms.Label
        Me.GrpRunOptions = New System.Windows.Forms.GroupBox
        Me.chkRuntimeChecks = New System.Windows.Forms.CheckBox
        Me.cboOutFormat = New System.Windows.Forms.ComboBox
        Me.GrpSelectedGraphs = New System.Windows.Forms.GroupBox
        Me.radioRuntimeGraphsNone = New System.Windows.Forms.RadioButton
        Me.radioRuntimeGraphsAll = New System.Windows.Forms.RadioButton
        Me.radioRuntimeGraphsAsDefined = New System.Windows.Forms.RadioButton
        Me.cboServer = New System.Windows.Forms.ComboBox
        Me.cmdRun = New System.Windows.Forms.Button
        Me.txtDays = New System.Windows.Forms.TextBox
        Me.cboRunType = New System.Windows.Forms.ComboBox
        Me.txtRunName = New System.Windows.Forms.TextBox
        Me.txtNumberOfRuns = New System.Windows.Forms.TextBox
        Me.txtSeedInc = New System.Windows.Forms.TextBox
        Me.lblRunName = New System.Windows.Forms.Label
        Me.lblNumberOfRuns = New System.Windows.Forms.Label
        Me.lblSeedInc = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.picCaution = New System.Windows.Forms.PictureBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.chkBreakpoint = New System.Windows.Forms.CheckBox
        Me.chkDebug = New System.Windows.Forms.CheckBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.tabResults = New System.Windows.Forms.TabPage
        Me.itsResultsViewPanel = New System.Windows.Forms.Panel
        Me.itsRunResultsDetailPanel = New System.Windows.Forms.Panel
        Me.itsModelResultsView = New APModelResultsListView
        Me.lblDetails = New System.Windows.Forms.Label
        Me.itsResultsTreeListSplitter = New System.Windows.Forms.Splitter
        Me.itsRunsViewPanel = New System.Windows.Forms.Panel
        Me.itsModelResultTreeView = New APModelResultsTreeView
        Me.lblSeclectRun = New System.Windows.Forms.Label
        Me.GrpView = New System.Windows.Forms.GroupBox
        Me.cmdGantts = New System.Windows.Forms.Button
        Me.cmdGraphs = New System.Windows.Forms.Button
        Me.cmdMessage = New System.Windows.Forms.Button
        Me.cmdReports = New System.Windows.Forms.Button
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.modelTabControl.SuspendLayout()
        Me.tabDetails.SuspendLayout()
        Me.GrpModelEditor.SuspendLayout()
        Me.tabExtensions.SuspendLayout()
        Me.tabGraphs.SuspendLayout()
        Me.tabRunOptions.SuspendLayout()
        Me.GrpRunOptions.SuspendLayout()
        Me.GrpSelectedGraphs.SuspendLayout()
        CType(Me.picCaution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabResults.SuspendLayout()
        Me.itsResultsViewPanel.SuspendLayout()
        Me.itsRunResultsDetailPanel.SuspendLayout()
        Me.itsRunsViewPanel.SuspendLayout()
        Me.GrpView.SuspendLayout()
        Me.SuspendLayout()
        '
        'modelTabControl
        '
        Me.modelTabControl.Controls.Add(Me.tabDetails)
        Me.modelTabControl.Controls.Add(Me.tabExtensions)
        Me.modelTabControl.Controls.Add(Me.tabGraphs)
        Me.modelTabControl.Controls.Add(Me.tabRunOptions)
        Me.modelTabControl.Controls.Add(Me.tabResults)
        Me.modelTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.modelTabControl.Location = New System.Drawing.Point(0, 0)
        Me.modelTabControl.Name = "modelTabControl"
        Me.modelTabControl.SelectedIndex = 0
        Me.modelTabControl.Size = New System.Drawing.Size(612, 463)
        Me.modelTabControl.TabIndex = 0
        '
        'tabDetails
        '
        Me.tabDetails.Controls.Add(Me.txtModel)
        Me.tabDetails.Controls.Add(Me.txtDescription)
        Me.tabDetails.Controls.Add(Me.txtComment)
        Me.tabDetails.Controls.Add(Me.lblDescription)
        Me.tabDetails.Controls.Add(Me.lblComment)
        Me.tabDetails.Controls.Add(Me.txtID)
        Me.tabDetails.Controls.Add(Me.lblID)
        Me.tabDetails.Controls.Add(Me.lblModel)
        Me.tabDetails.Controls.Add(Me.GrpModelEditor)
        Me.tabDetails.Location = New System.Drawing.Point(4, 22)
        Me.tabDetails.Name = "tabDetails"
        Me.tabDetails.Size = New System.Drawing.Size(604, 437)
        Me.tabDetails.TabIndex = 4
        Me.tabDetails.Tag = "Description"
        Me.tabDetails.Text = "Details"
        '
        'txtModel
        '
        Me.txtModel.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtModel.Location = New System.Drawing.Point(88, 40)
        Me.txtModel.Name = "txtModel"
        Me.txtModel.ReadOnly = True
        Me.txtModel.Size = New System.Drawing.Size(492, 21)
        Me.txtModel.TabIndex = 51
        Me.txtModel.TabStop = False
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtDescription.Location = New System.Drawing.Point(24, 107)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDescription.Size = New System.Drawing.Size(556, 265)
        Me.txtDescription.TabIndex = 3
        '
        'txtComment
        '
        Me.txtComment.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtComment.Location = New System.Drawing.Point(88, 64)
        Me.txtComment.Name = "txtComment"
        Me.txtComment.Size = New System.Drawing.Size(492, 21)
        Me.txtComment.TabIndex = 2
        '
        'lblDescription
        '
        Me.lblDescription.Location = New System.Drawing.Point(24, 88)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(100, 16)
        Me.lblDescription.TabIndex = 1
        Me.lblDescription.Text = "Model Description:"
        Me.lblDescription.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'lblComment
        '
        Me.lblComment.Location = New System.Drawing.Point(24, 64)
        Me.lblComment.Name = "lblComment"
        Me.lblComment.Size = New System.Drawing.Size(100, 23)
        Me.lblComment.TabIndex = 0
        Me.lblComment.Text = "Comment:"
        Me.lblComment.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtID
        '
        Me.txtID.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtID.Location = New System.Drawing.Point(88, 16)
        Me.txtID.Name = "txtID"
        Me.txtID.Size = New System.Drawing.Size(492, 21)
        Me.txtID.TabIndex = 0
        '
        'lblID
        '
        Me.lblID.Location = New System.Drawing.Point(24, 16)
        Me.lblID.Name = "lblID"
        Me.lblID.Size = New System.Drawing.Size(100, 23)
        Me.lblID.TabIndex = 5
        Me.lblID.Text = "ID:"
        Me.lblID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblModel
        '
        Me.lblModel.Location = New System.Drawing.Point(24, 40)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(100, 23)
        Me.lblModel.TabIndex = 6
        Me.lblModel.Text = "Model:"
        Me.lblModel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrpModelEditor
        '
        Me.GrpModelEditor.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.GrpModelEditor.Controls.Add(Me.cmdImport)
        Me.GrpModelEditor.Controls.Add(Me.cmdEdit)
        Me.GrpModelEditor.Location = New System.Drawing.Point(24, 378)
        Me.GrpModelEditor.Name = "GrpModelEditor"
        Me.GrpModelEditor.Size = New System.Drawing.Size(556, 48)
        Me.GrpModelEditor.TabIndex = 30
        Me.GrpModelEditor.TabStop = False
        Me.GrpModelEditor.Text = "Model Editor"
        '
        'cmdImport
        '
        Me.cmdImport.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdImport.Location = New System.Drawing.Point(468, 16)
        Me.cmdImport.Name = "cmdImport"
        Me.cmdImport.Size = New System.Drawing.Size(75, 23)
        Me.cmdImport.TabIndex = 10
        Me.cmdImport.Text = "Import"
        '
        'cmdEdit
        '
        Me.cmdEdit.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdEdit.Location = New System.Drawing.Point(380, 16)
        Me.cmdEdit.Name = "cmdEdit"
        Me.cmdEdit.Size = New System.Drawing.Size(75, 23)
        Me.cmdEdit.TabIndex = 9
        Me.cmdEdit.Text = "Edit"
        '
        'tabExtensions
        '
        Me.tabExtensions.Controls.Add(Me.txtID3)
        Me.tabExtensions.Controls.Add(Me.txtModel3)
        Me.tabExtensions.Controls.Add(Me.lblID3)
        Me.tabExtensions.Controls.Add(Me.lblModel3)
        Me.tabExtensions.Controls.Add(Me.txtExtASIVar)
        Me.tabExtensions.Controls.Add(Me.Label9)
        Me.tabExtensions.Controls.Add(Me.lstExtensions)
        Me.tabExtensions.Location = New System.Drawing.Point(4, 22)
        Me.tabExtensions.Name = "tabExtensions"
        Me.tabExtensions.Size = New System.Drawing.Size(604, 437)
        Me.tabExtensions.TabIndex = 1
        Me.tabExtensions.Tag = "Extenstions"
        Me.tabExtensions.Text = "Extensions"
        '
        'txtID3
        '
        Me.txtID3.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtID3.Location = New System.Drawing.Point(88, 16)
        Me.txtID3.Name = "txtID3"
        Me.txtID3.Size = New System.Drawing.Size(492, 21)
        Me.txtID3.TabIndex = 52
        '
        'txtModel3
        '
        Me.txtModel3.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtModel3.Location = New System.Drawing.Point(88, 40)
        Me.txtModel3.Name = "txtModel3"
        Me.txtModel3.ReadOnly = True
        Me.txtModel3.Size = New System.Drawing.Size(492, 21)
        Me.txtModel3.TabIndex = 55
        Me.txtModel3.TabStop = False
        '
        'lblID3
        '
        Me.lblID3.Location = New System.Drawing.Point(24, 16)
        Me.lblID3.Name = "lblID3"
        Me.lblID3.Size = New System.Drawing.Size(100, 23)
        Me.lblID3.TabIndex = 53
        Me.lblID3.Text = "ID:"
        Me.lblID3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblModel3
        '
        Me.lblModel3.Location = New System.Drawing.Point(24, 40)
        Me.lblModel3.Name = "lblModel3"
        Me.lblModel3.Size = New System.Drawing.Size(100, 23)
        Me.lblModel3.TabIndex = 54
        Me.lblModel3.Text = "Model:"
        Me.lblModel3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtExtASIVar
        '
        Me.txtExtASIVar.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtExtASIVar.Location = New System.Drawing.Point(88, 378)
        Me.txtExtASIVar.Name = "txtExtASIVar"
        Me.txtExtASIVar.ReadOnly = True
        Me.txtExtASIVar.Size = New System.Drawing.Size(492, 21)
        Me.txtExtASIVar.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.Label9.Location = New System.Drawing.Point(24, 378)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 23)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "ASI Path:"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstExtensions
        '
        Me.lstExtensions.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.lstExtensions.AutoArrange = False
        Me.lstExtensions.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lstExtensions.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstExtensions.Location = New System.Drawing.Point(24, 80)
        Me.lstExtensions.Name = "lstExtensions"
        Me.lstExtensions.Size = New System.Drawing.Size(556, 290)
        Me.lstExtensions.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.lstExtensions.TabIndex = 0
        Me.lstExtensions.UseCompatibleStateImageBehavior = False
        Me.lstExtensions.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Extension"
        Me.ColumnHeader1.Width = 103
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Path"
        Me.ColumnHeader2.Width = 253
        '
        'tabGraphs
        '
        Me.tabGraphs.Controls.Add(Me.itsGraphEditor)
        Me.tabGraphs.Location = New System.Drawing.Point(4, 22)
        Me.tabGraphs.Name = "tabGraphs"
        Me.tabGraphs.Size = New System.Drawing.Size(604, 437)
        Me.tabGraphs.TabIndex = 2
        Me.tabGraphs.Tag = "Graphs"
        Me.tabGraphs.Text = "Graphs"
        '
        'itsGraphEditor
        '
        Me.itsGraphEditor.DetailsViewHeight = 176
        Me.itsGraphEditor.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itsGraphEditor.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.itsGraphEditor.Location = New System.Drawing.Point(0, 0)
        Me.itsGraphEditor.Model = Nothing
        Me.itsGraphEditor.Name = "itsGraphEditor"
        Me.itsGraphEditor.Options = Nothing
        Me.itsGraphEditor.ReadOnlyViewHeight = 240
        Me.itsGraphEditor.Size = New System.Drawing.Size(604, 437)
        Me.itsGraphEditor.TabIndex = 0
        Me.itsGraphEditor.ViewWidth = 160
        '
        'tabRunOptions
        '
        Me.tabRunOptions.Controls.Add(Me.txtID2)
        Me.tabRunOptions.Controls.Add(Me.txtModel2)
        Me.tabRunOptions.Controls.Add(Me.lblID2)
        Me.tabRunOptions.Controls.Add(Me.lblModel2)
        Me.tabRunOptions.Controls.Add(Me.GrpRunOptions)
        Me.tabRunOptions.Location = New System.Drawing.Point(4, 22)
        Me.tabRunOptions.Name = "tabRunOptions"
        Me.tabRunOptions.Size = New System.Drawing.Size(604, 437)
        Me.tabRunOptions.TabIndex = 0
        Me.tabRunOptions.Tag = "RunOptions"
        Me.tabRunOptions.Text = "Run Options"
        '
        'txtID2
        '
        Me.txtID2.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtID2.Location = New System.Drawing.Point(88, 16)
        Me.txtID2.Name = "txtID2"
        Me.txtID2.Size = New System.Drawing.Size(492, 21)
        Me.txtID2.TabIndex = 52
        '
        'txtModel2
        '
        Me.txtModel2.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtModel2.Location = New System.Drawing.Point(88, 40)
        Me.txtModel2.Name = "txtModel2"
        Me.txtModel2.ReadOnly = True
        Me.txtModel2.Size = New System.Drawing.Size(492, 21)
        Me.txtModel2.TabIndex = 55
        Me.txtModel2.TabStop = False
        '
        'lblID2
        '
        Me.lblID2.Location = New System.Drawing.Point(24, 16)
        Me.lblID2.Name = "lblID2"
        Me.lblID2.Size = New System.Drawing.Size(100, 23)
        Me.lblID2.TabIndex = 53
        Me.lblID2.Text = "ID:"
        Me.lblID2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblModel2
        '
        Me.lblModel2.Location = New System.Drawing.Point(24, 40)
        Me.lblModel2.Name = "lblModel2"
        Me.lblModel2.Size = New System.Drawing.Size(100, 23)
        Me.lblModel2.TabIndex = 54
        Me.lblModel2.Text = "Model:"
        Me.lblModel2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'GrpRunOptions
        '
        Me.GrpRunOptions.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.GrpRunOptions.Controls.Add(Me.chkRuntimeChecks)
        Me.GrpRunOptions.Controls.Add(Me.cboOutFormat)
        Me.GrpRunOptions.Controls.Add(Me.GrpSelectedGraphs)
        Me.GrpRunOptions.Controls.Add(Me.cboServer)
        Me.GrpRunOptions.Controls.Add(Me.cmdRun)
        Me.GrpRunOptions.Controls.Add(Me.txtDays)
        Me.GrpRunOptions.Controls.Add(Me.cboRunType)
        Me.GrpRunOptions.Controls.Add(Me.txtRunName)
        Me.GrpRunOptions.Controls.Add(Me.txtNumberOfRuns)
        Me.GrpRunOptions.Controls.Add(Me.txtSeedInc)
        Me.GrpRunOptions.Controls.Add(Me.lblRunName)
        Me.GrpRunOptions.Controls.Add(Me.lblNumberOfRuns)
        Me.GrpRunOptions.Controls.Add(Me.lblSeedInc)
        Me.GrpRunOptions.Controls.Add(Me.Label3)
        Me.GrpRunOptions.Controls.Add(Me.Label5)
        Me.GrpRunOptions.Controls.Add(Me.picCaution)
        Me.GrpRunOptions.Controls.Add(Me.Label4)
        Me.GrpRunOptions.Controls.Add(Me.chkBreakpoint)
        Me.GrpRunOptions.Controls.Add(Me.chkDebug)
        Me.GrpRunOptions.Controls.Add(Me.Label1)
        Me.GrpRunOptions.Location = New System.Drawing.Point(8, 72)
        Me.GrpRunOptions.Name = "GrpRunOptions"
        Me.GrpRunOptions.Size = New System.Drawing.Size(580, 338)
        Me.GrpRunOptions.TabIndex = 40
        Me.GrpRunOptions.TabStop = False
        Me.GrpRunOptions.Text = "Run Options"
        '
        'chkRuntimeChecks
        '
        Me.chkRuntimeChecks.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.chkRuntimeChecks.Enabled = False
        Me.chkRuntimeChecks.Location = New System.Drawing.Point(184, 282)
        Me.chkRuntimeChecks.Name = "chkRuntimeChecks"
        Me.chkRuntimeChecks.Size = New System.Drawing.Size(160, 16)
        Me.chkRuntimeChecks.TabIndex = 60
        Me.chkRuntimeChecks.Text = "Extensive Runtime Checks"
        Me.ToolTip1.SetToolTip(Me.chkRuntimeChecks, "Leave unchecked for better debug performance, check when debugging exceptions and memory corruption.")
        '
        'cboOutFormat
        '
        Me.cboOutFormat.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.cboOutFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOutFormat.Location = New System.Drawing.Point(288, 26)
        Me.cboOutFormat.Name = "cboOutFormat"
        Me.cboOutFormat.Size = New System.Drawing.Size(284, 21)
        Me.cboOutFormat.TabIndex = 59
        '
        'GrpSelectedGraphs
        '
        Me.GrpSelectedGraphs.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.GrpSelectedGraphs.Controls.Add(Me.radioRuntimeGraphsNone)
        Me.GrpSelectedGraphs.Controls.Add(Me.radioRuntimeGraphsAll)
        Me.GrpSelectedGraphs.Controls.Add(Me.radioRuntimeGraphsAsDefined)
        Me.GrpSelectedGraphs.Location = New System.Drawing.Point(8, 258)
        Me.GrpSelectedGraphs.Name = "GrpSelectedGraphs"
        Me.GrpSelectedGraphs.Size = New System.Drawing.Size(160, 72)
        Me.GrpSelectedGraphs.TabIndex = 57
        Me.GrpSelectedGraphs.TabStop = False
        Me.GrpSelectedGraphs.Text = "Runtime Graph Options"
        '
        'radioRuntimeGraphsNone
        '
        Me.radioRuntimeGraphsNone.Location = New System.Drawing.Point(16, 48)
        Me.radioRuntimeGraphsNone.Name = "radioRuntimeGraphsNone"
        Me.radioRuntimeGraphsNone.Size = New System.Drawing.Size(136, 16)
        Me.radioRuntimeGraphsNone.TabIndex = 2
        Me.radioRuntimeGraphsNone.Tag = Dalrinor.ZalvaNexAP.Common.RuntimeGraphs.None
        Me.radioRuntimeGraphsNone.Text = "None at Runtime"
        '
        'radioRuntimeGraphsAll
        '
        Me.radioRuntimeGraphsAll.Location = New System.Drawing.Point(16, 32)
        Me.radioRuntimeGraphsAll.Name = "radioRuntimeGraphsAll"
        Me.radioRuntimeGraphsAll.Size = New System.Drawing.Size(136, 16)
        Me.radioRuntimeGraphsAll.TabIndex = 1
        Me.radioRuntimeGraphsAll.Tag = Dalrinor.ZalvaNexAP.Common.RuntimeGraphs.AllSelected
        Me.radioRuntimeGraphsAll.Text = "Display All at Runtime"
        '
        'radioRuntimeGraphsAsDefined
        '
        Me.radioRuntimeGraphsAsDefined.Checked = True
        Me.radioRuntimeGraphsAsDefined.Location = New System.Drawing.Point(16, 16)
        Me.radioRuntimeGraphsAsDefined.Name = "radioRuntimeGraphsAsDefined"
        Me.radioRuntimeGraphsAsDefined.Size = New System.Drawing.Size(136, 16)
        Me.radioRuntimeGraphsAsDefined.TabIndex = 0
        Me.radioRuntimeGraphsAsDefined.TabStop = True
        Me.radioRuntimeGraphsAsDefined.Tag = Dalrinor.ZalvaNexAP.Common.RuntimeGraphs.AsDefined
        Me.radioRuntimeGraphsAsDefined.Text = "Display as Defined"
        '
        'cboServer
        '
        Me.cboServer.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.cboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServer.Items.AddRange(New Object() {"None"})
        Me.cboServer.Location = New System.Drawing.Point(80, 50)
        Me.cboServer.Name = "cboServer"
        Me.cboServer.Size = New System.Drawing.Size(492, 21)
        Me.cboServer.TabIndex = 2
        '
        'cmdRun
        '
        Me.cmdRun.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.cmdRun.Location = New System.Drawing.Point(492, 306)
        Me.cmdRun.Name = "cmdRun"
        Me.cmdRun.Size = New System.Drawing.Size(75, 23)
        Me.cmdRun.TabIndex = 56
        Me.cmdRun.Text = "Run"
        '
        'txtDays
        '
        Me.txtDays.Location = New System.Drawing.Point(80, 26)
        Me.txtDays.Name = "txtDays"
        Me.txtDays.Size = New System.Drawing.Size(96, 21)
        Me.txtDays.TabIndex = 1
        '
        'cboRunType
        '
        Me.cboRunType.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.cboRunType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRunType.Items.AddRange(New Object() {"Standard", "Named-Run", "Confidence Run"})
        Me.cboRunType.Location = New System.Drawing.Point(80, 74)
        Me.cboRunType.Name = "cboRunType"
        Me.cboRunType.Size = New System.Drawing.Size(492, 21)
        Me.cboRunType.TabIndex = 3
        '
        'txtRunName
        '
        Me.txtRunName.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtRunName.Enabled = False
        Me.txtRunName.Location = New System.Drawing.Point(150, 98)
        Me.txtRunName.Name = "txtRunName"
        Me.txtRunName.Size = New System.Drawing.Size(422, 21)
        Me.txtRunName.TabIndex = 4
        '
        'txtNumberOfRuns
        '
        Me.txtNumberOfRuns.Enabled = False
        Me.txtNumberOfRuns.Location = New System.Drawing.Point(150, 122)
        Me.txtNumberOfRuns.Name = "txtNumberOfRuns"
        Me.txtNumberOfRuns.Size = New System.Drawing.Size(40, 21)
        Me.txtNumberOfRuns.TabIndex = 5
        '
        'txtSeedInc
        '
        Me.txtSeedInc.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.txtSeedInc.Enabled = False
        Me.txtSeedInc.Location = New System.Drawing.Point(299, 122)
        Me.txtSeedInc.Name = "txtSeedInc"
        Me.txtSeedInc.Size = New System.Drawing.Size(273, 21)
        Me.txtSeedInc.TabIndex = 6
        '
        'lblRunName
        '
        Me.lblRunName.Enabled = False
        Me.lblRunName.Location = New System.Drawing.Point(80, 98)
        Me.lblRunName.Name = "lblRunName"
        Me.lblRunName.Size = New System.Drawing.Size(100, 23)
        Me.lblRunName.TabIndex = 10
        Me.lblRunName.Text = "Name:"
        Me.lblRunName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNumberOfRuns
        '
        Me.lblNumberOfRuns.Enabled = False
        Me.lblNumberOfRuns.Location = New System.Drawing.Point(80, 122)
        Me.lblNumberOfRuns.Name = "lblNumberOfRuns"
        Me.lblNumberOfRuns.Size = New System.Drawing.Size(64, 23)
        Me.lblNumberOfRuns.TabIndex = 11
        Me.lblNumberOfRuns.Text = "# of Runs:"
        Me.lblNumberOfRuns.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSeedInc
        '
        Me.lblSeedInc.Enabled = False
        Me.lblSeedInc.Location = New System.Drawing.Point(200, 122)
        Me.lblSeedInc.Name = "lblSeedInc"
        Me.lblSeedInc.Size = New System.Drawing.Size(100, 23)
        Me.lblSeedInc.TabIndex = 12
        Me.lblSeedInc.Text = "Seed Increment:"
        Me.lblSeedInc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(16, 26)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 23)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Days:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(16, 74)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 23)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "Run Type:"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'picCaution
        '
        Me.picCaution.Image = CType(resources.GetObject("picCaution.Image"), System.Drawing.Image)
        Me.picCaution.Location = New System.Drawing.Point(58, 52)
        Me.picCaution.Name = "picCaution"
        Me.picCaution.Size = New System.Drawing.Size(16, 16)
        Me.picCaution.TabIndex = 56
        Me.picCaution.TabStop = False
        Me.ToolTip1.SetToolTip(Me.picCaution, "The Selected Server has Been Deleted.  Select a different Server.")
        Me.picCaution.Visible = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(16, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(100, 23)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Server:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkBreakpoint
        '
        Me.chkBreakpoint.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.chkBreakpoint.Enabled = False
        Me.chkBreakpoint.Location = New System.Drawing.Point(184, 298)
        Me.chkBreakpoint.Name = "chkBreakpoint"
        Me.chkBreakpoint.Size = New System.Drawing.Size(104, 16)
        Me.chkBreakpoint.TabIndex = 10
        Me.chkBreakpoint.Text = "Set Breakpoint"
        '
        'chkDebug
        '
        Me.chkDebug.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left
        Me.chkDebug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.chkDebug.Location = New System.Drawing.Point(184, 266)
        Me.chkDebug.Name = "chkDebug"
        Me.chkDebug.Size = New System.Drawing.Size(104, 16)
        Me.chkDebug.TabIndex = 9
        Me.chkDebug.Text = "Run Debug"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(184, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 23)
        Me.Label1.TabIndex = 58
        Me.Label1.Text = "Output File Format:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tabResults
        '
        Me.tabResults.Controls.Add(Me.itsResultsViewPanel)
        Me.tabResults.Controls.Add(Me.GrpView)
        Me.tabResults.Location = New System.Drawing.Point(4, 22)
        Me.tabResults.Name = "tabResults"
        Me.tabResults.Size = New System.Drawing.Size(604, 437)
        Me.tabResults.TabIndex = 3
        Me.tabResults.Tag = "Results"
        Me.tabResults.Text = "Results"
        '
        'itsResultsViewPanel
        '
        Me.itsResultsViewPanel.Controls.Add(Me.itsRunResultsDetailPanel)
        Me.itsResultsViewPanel.Controls.Add(Me.itsResultsTreeListSplitter)
        Me.itsResultsViewPanel.Controls.Add(Me.itsRunsViewPanel)
        Me.itsResultsViewPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itsResultsViewPanel.Location = New System.Drawing.Point(0, 0)
        Me.itsResultsViewPanel.Name = "itsResultsViewPanel"
        Me.itsResultsViewPanel.Size = New System.Drawing.Size(604, 381)
        Me.itsResultsViewPanel.TabIndex = 11
        '
        'itsRunResultsDetailPanel
        '
        Me.itsRunResultsDetailPanel.Controls.Add(Me.itsModelResultsView)
        Me.itsRunResultsDetailPanel.Controls.Add(Me.lblDetails)
        Me.itsRunResultsDetailPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itsRunResultsDetailPanel.Location = New System.Drawing.Point(173, 0)
        Me.itsRunResultsDetailPanel.Name = "itsRunResultsDetailPanel"
        Me.itsRunResultsDetailPanel.Size = New System.Drawing.Size(431, 381)
        Me.itsRunResultsDetailPanel.TabIndex = 13
        '
        'itsModelResultsView
        '
        Me.itsModelResultsView.AllowDrop = True
        Me.itsModelResultsView.AllowParentFolderSelection = False
        Me.itsModelResultsView.DisplayDateColumn = True
        Me.itsModelResultsView.DisplayNameColumn = True
        Me.itsModelResultsView.DisplaySizeColumn = True
        Me.itsModelResultsView.DisplayTypeColumn = True
        Me.itsModelResultsView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itsModelResultsView.HideSelection = False
        Me.itsModelResultsView.LabelWrap = False
        Me.itsModelResultsView.Location = New System.Drawing.Point(0, 16)
        Me.itsModelResultsView.Model = Nothing
        Me.itsModelResultsView.Name = "itsModelResultsView"
        Me.itsModelResultsView.Path = ""
        Me.itsModelResultsView.ResultsFilter = Nothing
        Me.itsModelResultsView.Size = New System.Drawing.Size(431, 365)
        Me.itsModelResultsView.TabIndex = 8
        Me.itsModelResultsView.UseCompatibleStateImageBehavior = False
        Me.itsModelResultsView.View = System.Windows.Forms.View.Details
        '
        'lblDetails
        '
        Me.lblDetails.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblDetails.Location = New System.Drawing.Point(0, 0)
        Me.lblDetails.Name = "lblDetails"
        Me.lblDetails.Size = New System.Drawing.Size(431, 16)
        Me.lblDetails.TabIndex = 7
        Me.lblDetails.Text = "Output Data Files:"
        Me.lblDetails.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'itsResultsTreeListSplitter
        '
        Me.itsResultsTreeListSplitter.Location = New System.Drawing.Point(170, 0)
        Me.itsResultsTreeListSplitter.Name = "itsResultsTreeListSplitter"
        Me.itsResultsTreeListSplitter.Size = New System.Drawing.Size(3, 381)
        Me.itsResultsTreeListSplitter.TabIndex = 12
        Me.itsResultsTreeListSplitter.TabStop = False
        '
        'itsRunsViewPanel
        '
        Me.itsRunsViewPanel.Controls.Add(Me.itsModelResultTreeView)
        Me.itsRunsViewPanel.Controls.Add(Me.lblSeclectRun)
        Me.itsRunsViewPanel.Dock = System.Windows.Forms.DockStyle.Left
        Me.itsRunsViewPanel.Location = New System.Drawing.Point(0, 0)
        Me.itsRunsViewPanel.Name = "itsRunsViewPanel"
        Me.itsRunsViewPanel.Size = New System.Drawing.Size(170, 381)
        Me.itsRunsViewPanel.TabIndex = 11
        '
        'itsModelResultTreeView
        '
        Me.itsModelResultTreeView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.itsModelResultTreeView.FullRowSelect = True
        Me.itsModelResultTreeView.HideSelection = False
        Me.itsModelResultTreeView.ImageIndex = 0
        Me.itsModelResultTreeView.ListView = Nothing
        Me.itsModelResultTreeView.Location = New System.Drawing.Point(0, 16)
        Me.itsModelResultTreeView.Model = Nothing
        Me.itsModelResultTreeView.Name = "itsModelResultTreeView"
        Me.itsModelResultTreeView.SelectedImageIndex = 0
        Me.itsModelResultTreeView.SelectedNode = Nothing
        Me.itsModelResultTreeView.SelectedPath = ""
        Me.itsModelResultTreeView.SelectedResultsNode = Nothing
        Me.itsModelResultTreeView.Size = New System.Drawing.Size(170, 365)
        Me.itsModelResultTreeView.TabIndex = 12
        '
        'lblSeclectRun
        '
        Me.lblSeclectRun.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSeclectRun.Location = New System.Drawing.Point(0, 0)
        Me.lblSeclectRun.Name = "lblSeclectRun"
        Me.lblSeclectRun.Size = New System.Drawing.Size(170, 16)
        Me.lblSeclectRun.TabIndex = 5
        Me.lblSeclectRun.Text = "Available Runs:"
        Me.lblSeclectRun.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'GrpView
        '
        Me.GrpView.Controls.Add(Me.cmdGantts)
        Me.GrpView.Controls.Add(Me.cmdGraphs)
        Me.GrpView.Controls.Add(Me.cmdMessage)
        Me.GrpView.Controls.Add(Me.cmdReports)
        Me.GrpView.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GrpView.Location = New System.Drawing.Point(0, 381)
        Me.GrpView.Name = "GrpView"
        Me.GrpView.Size = New System.Drawing.Size(604, 56)
        Me.GrpView.TabIndex = 0
        Me.GrpView.TabStop = False
        Me.GrpView.Text = "View"
        '
        'cmdGantts
        '
        Me.cmdGantts.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdGantts.Enabled = False
        Me.cmdGantts.Location = New System.Drawing.Point(410, 24)
        Me.cmdGantts.Name = "cmdGantts"
        Me.cmdGantts.Size = New System.Drawing.Size(75, 23)
        Me.cmdGantts.TabIndex = 3
        Me.cmdGantts.Text = "Gan&tt"
        '
        'cmdGraphs
        '
        Me.cmdGraphs.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdGraphs.Enabled = False
        Me.cmdGraphs.Location = New System.Drawing.Point(314, 24)
        Me.cmdGraphs.Name = "cmdGraphs"
        Me.cmdGraphs.Size = New System.Drawing.Size(75, 23)
        Me.cmdGraphs.TabIndex = 2
        Me.cmdGraphs.Text = "&Graphs"
        '
        'cmdMessage
        '
        Me.cmdMessage.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdMessage.Enabled = False
        Me.cmdMessage.Location = New System.Drawing.Point(218, 24)
        Me.cmdMessage.Name = "cmdMessage"
        Me.cmdMessage.Size = New System.Drawing.Size(75, 23)
        Me.cmdMessage.TabIndex = 1
        Me.cmdMessage.Text = "&Message"
        '
        'cmdReports
        '
        Me.cmdReports.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.cmdReports.Enabled = False
        Me.cmdReports.Location = New System.Drawing.Point(122, 24)
        Me.cmdReports.Name = "cmdReports"
        Me.cmdReports.Size = New System.Drawing.Size(75, 23)
        Me.cmdReports.TabIndex = 0
        Me.cmdReports.Text = "&Reports"
        '
        'ListBox2
        '
        Me.ListBox2.Items.AddRange(New Object() {"c:\apsrc\asap.dist\asiext\asisemi", "c:\apsrc\asap.dist\custext\myext"})
        Me.ListBox2.Location = New System.Drawing.Point(88, 32)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(272, 121)
        Me.ListBox2.TabIndex = 0
        '
        'APModelForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(612, 463)
        Me.Controls.Add(Me.modelTabControl)
        Me.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(424, 384)
        Me.Name = "APModelForm"
        Me.Text = "ModelForm"
        Me.modelTabControl.ResumeLayout(False)
        Me.tabDetails.ResumeLayout(False)
        Me.tabDetails.PerformLayout()
        Me.GrpModelEditor.ResumeLayout(False)
        Me.tabExtensions.ResumeLayout(False)
        Me.tabExtensions.PerformLayout()
        Me.tabGraphs.ResumeLayout(False)
        Me.tabRunOptions.ResumeLayout(False)
        Me.tabRunOptions.PerformLayout()
        Me.GrpRunOptions.ResumeLayout(False)
        Me.GrpRunOptions.PerformLayout()
        Me.GrpSelectedGraphs.ResumeLayout(False)
        CType(Me.picCaution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabResults.ResumeLayout(False)
        Me.itsResultsViewPanel.ResumeLayout(False)
        Me.itsRunResultsDetailPanel.ResumeLayout(False)
        Me.itsRunsViewPanel.ResumeLayout(False)
        Me.GrpView.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
