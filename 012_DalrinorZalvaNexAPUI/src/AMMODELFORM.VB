Option Strict On
Option Explicit On 

Imports Dalrinor.ZalvaNexAP.Common

Partial Public Class AMModelForm

#Region "MY Variables"

	''' <summary>
	''' Set by assigning a value to the ModelNode property.
	''' </summary>
	''' <remarks></remarks>
	Private MyModelNode As AMModelNode = Nothing
	Private MyRTVFlag As Boolean = True

#End Region

	Public Sub New()

           ZalvaNexAP.IgnoreMDIChildResize = True
           MyRTVFlag = True

           'This call is required by the Windows Form Designer.
           InitializeComponent()
           ZalvaNexAP.IgnoreMDIChildResize = False

           'Set the RTV to use the ListView
           itsModelResultTreeView.ListView = itsModelResultsView

           ' display AutoMod Version.
           txtAutoModVersion.Text = AMEnvironment.SelectedAutoMod.VersionWithPlatform
           txtRunName.ReadOnly = Not AMEnvironment.SelectedAutoMod.SupportsNamedRuns

       End Sub

       Public Property ModelNode() As AMModelNode
           Get
               Return MyModelNode
           End Get
           Set(ByVal value As AMModelNode)
               MyModelNode = value
               PopulateAMModelForm()

               If Not IsNothing(MyModelNode) Then
                   itsModelResultTreeView.Model = MyModelNode.Model
               Else
                   itsModelResultTreeView.Model = Nothing
               End If
           End Set
       End Property

       Private Sub PopulateAMModelForm()
           If Not IsNothing(MyModelNode) Then
               Dim tmpChanged As Boolean = MyModelNode.changed
               With MyModelNode.Model
                   Me.Text = .ID
                   Me.txtID.Text = .ID
                   Me.txtModelArc.Text = .ARCPath
                   Me.txtModelDir.Text = .DIRPath
                   Me.txtDescription.Text = .Description
                   Me.txtArcVersion.Text = .ARCVersion
                   Me.txtDirVersion.Text = .DirVersionWithPlatform
                   Me.chkNoInteraction.Checked = .RunWithoutInteraction
                   Me.chkNoWindow.Checked = .RunWindowless
                   Me.txtRunName.Text = .RunName
               End With
               MyModelNode.changed = tmpChanged
           Else
               Me.Close()
           End If
       End Sub

       Public Sub StoreResultsViewOptions()
           With ZalvaNexAP.ResultsViewOptions
               .View = Me.itsModelResultsView.View
               .ViewPath = Me.itsModelResultTreeView.SelectedPath
               .RunViewWidth = Me.pnlRuns.Width
           End With
       End Sub

       ''' <summary>
       ''' Sets the AutoMod version towhatever is shown/selected in AutoMod.
       ''' </summary>
       ''' <remarks></remarks>
       Public Sub RefreshAutoModModelForm()
           ' display AutoMod Version.
           txtAutoModVersion.Text = AMEnvironment.SelectedAutoMod.VersionWithPlatform
           txtRunName.ReadOnly = Not AMEnvironment.SelectedAutoMod.SupportsNamedRuns

           txtDirVersion.Text = MyModelNode.Model.DirVersionWithPlatform
           txtArcVersion.Text = MyModelNode.Model.ARCVersion

           btnEdit.Enabled = MyModelNode.CanEdit
           btnImport.Enabled = MyModelNode.CanImport
           btnRun.Enabled = MyModelNode.CanRun
           btnBuild.Enabled = MyModelNode.CanBuild

           If MyModelNode.BuildInProgress Then
               lblStatus.Text = "Build In Progress..."

           ElseIf MyModelNode.RunInProgress Then
               lblStatus.Text = "Run In Progress..."

           ElseIf MyModelNode.CreateInProgress Then
               lblStatus.Text = "Generating Model..."

           Else
               lblStatus.Text = String.Empty

           End If

           itsModelResultTreeView_AfterSelect(Nothing, Nothing)
       End Sub

       ' Whenever the ID text box changes, update the caption of the window.
       Private Sub txtID_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtID.TextChanged, txtID2.TextChanged
           'So they stay in sync... set one to another
           Static recursive As Boolean = False
           If recursive Then Exit Sub
           recursive = True

           If sender Is txtID Then
               txtID2.Text = txtID.Text
           ElseIf sender Is txtID2 Then
               txtID.Text = txtID2.Text
           End If
           Me.Text = txtID.Text
           If Not IsNothing(ModelNode) Then
               ModelNode.Text = txtID.Text
               ModelNode.Model.ID = txtID.Text
               ModelNode.changed = True
           End If

           recursive = False
       End Sub

       ' Whenever the Description text box changes, update the model
       Private Sub txtDescription_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDescription.TextChanged
           If Not IsNothing(ModelNode) Then
               ModelNode.Model.Description = txtDescription.Text
               ModelNode.changed = True
           End If
       End Sub

       ' Whenever the run no window checkbox is changed, update the model
       Private Sub chkNoWindow_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoWindow.CheckedChanged
           If Not IsNothing(ModelNode) Then
               ModelNode.Model.RunWindowless = chkNoWindow.Checked
               ModelNode.changed = True
           End If
           chkNoInteraction.Enabled = Not chkNoWindow.Checked
       End Sub

       ' Whenever the no interaction checkbox is changed, update the model
       Private Sub chkNoInteraction_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNoInteraction.CheckedChanged
           If Not IsNothing(ModelNode) Then
               ModelNode.Model.RunWithoutInteraction = chkNoInteraction.Checked
               ModelNode.changed = True
           End If
       End Sub

   Private Sub txtRunName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtRunName.TextChanged
       If Not IsNothing(ModelNode) Then
           ModelNode.changed = True
           ModelNode.Model.WarnIfReportsExist = True
           ModelNode.Model.RunName = Me.txtRunName.Text
       End If
   End Sub
   Private Sub txtRunName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRunName.KeyPress
       If e.KeyChar = Chr(Keys.Space) Then
           e.Handled = True
       End If
   End Sub
       ' Whenever the Active tab is changed on the model form, refresh intelligently.
       Private Sub tabModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tabModel.SelectedIndexChanged
           RefreshModelFormIfNecessary()
       End Sub

       ' Event handler thgat makes it easier to handle the uoodate.
       Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
           If GUIDefect.HandleUnfocusedClick(sender, Me.ActiveControl, txtDescription) Then
               Exit Sub
           End If
           AMModelNode.EditAutoModModel(ModelNode)
       End Sub

       ' Event handler thgat makes it easier to handle the uoodate.
       Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
           If GUIDefect.HandleUnfocusedClick(sender, Me.ActiveControl, txtDescription) Then
               Exit Sub
           End If
           AMModelNode.ImportAutoModModel(ModelNode)
       End Sub

       ' Event handler thgat makes it easier to handle the uoodate.
       Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
           If GUIDefect.HandleUnfocusedClick(sender, Me.ActiveControl, txtDescription) Then
               Exit Sub
           End If
           ModelNode.RunAutoModModel()
       End Sub

       ' Event handler thgat makes it easier to handle the uoodate.
       Private Sub btnBuild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuild.Click
           If GUIDefect.HandleUnfocusedClick(sender, Me.ActiveControl, txtDescription) Then
               Exit Sub
           End If
           ModelNode.BuildAutoModModel()
       End Sub

       ' When closing this form, clear the model node's reference to it
       Protected Overrides Sub OnClosing(ByVal e As System.ComponentModel.CancelEventArgs)
           MyBase.OnClosing(e)
           If Not IsNothing(MyModelNode) Then
               MyModelNode.ModelForm = Nothing
           End If

           ' Store some options needed for the next time.
           If ZalvaNexAP.mainForm.ActiveMdiChild Is Me Then
               Me.StoreResultsViewOptions()
           End If

       End Sub

       ' Remember the height and width of the form for next time.
       Private Sub APModelForm_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
           If ZalvaNexAP.IgnoreMDIChildResize = True Then Exit Sub
           If Me.WindowState = FormWindowState.Normal AndAlso ZalvaNexAP.MDIChildWindowstate = FormWindowState.Normal Then
               ZalvaNexAP.modelFormHeight = Me.Size.Height
               ZalvaNexAP.modelFormWidth = Me.Size.Width
           Else
               ZalvaNexAP.MDIChildWindowstate = Me.WindowState
           End If
       End Sub

       Private Sub btnGantts_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGantts.Click
           Dim resultsNode As APModelResultsNode
           resultsNode = Me.itsModelResultTreeView.SelectedResultsNode
           If Not IsNothing(resultsNode) AndAlso resultsNode.HasGantts Then resultsNode.OpenNewGantts()
       End Sub

       Private Sub btnReports_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReports.Click
           ' Get the currently selected results node
           Dim resultsNode As APModelResultsNode
           resultsNode = Me.itsModelResultTreeView.SelectedResultsNode

           If Not IsNothing(resultsNode) Then
               AMEnvironment.OpenAutoModReports(resultsNode.Path, ModelNode.Model)
           End If
       End Sub

       Private Sub btnMessage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMessage.Click
           ' Get the currently selected results node
           Dim resultsNode As APModelResultsNode
           resultsNode = Me.itsModelResultTreeView.SelectedResultsNode

           If Not IsNothing(resultsNode) AndAlso resultsNode.HasMessageFile Then
               resultsNode.OpenMessageFile()
           End If
       End Sub

       ' Whenever the selected node changes, update the model.
       Private Sub itsModelResultTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles itsModelResultTreeView.AfterSelect

           ' Get the currently selected results node
           Dim resultsNode As APModelResultsNode
           resultsNode = Me.itsModelResultTreeView.SelectedResultsNode

           'Update ModelNode selection if user selects a node with a leaf
           If Not IsNothing(resultsNode) Then
               Me.btnMessage.Enabled = resultsNode.HasMessageFile
               Me.btnReports.Enabled = AMEnvironment.HasReportFiles(resultsNode.Path, False)
               Me.btnAutoView.Enabled = resultsNode.CanAutoView
               Me.txtAvwVersion.Text = resultsNode.AVWVersion
               BTNGANTTS.Enabled = resultsNode.HasGantts AndAlso Dalrinor.ZalvaNexAP.Common.APEnvironment.SimGanttViewerInstalled
           Else
               ' Diable the BUTTONs
               Me.btnMessage.Enabled = False
               Me.btnReports.Enabled = False
               Me.btnAutoView.Enabled = False
               Me.txtAvwVersion.Text = "<None>"
               BTNGANTTS.Enabled = False
           End If
           If Not IsNothing(sender) AndAlso Not IsNothing(e) AndAlso Not Me.itsModelResultTreeView.IgnoreSelectionChange Then
               If Not IsNothing(Me.MyModelNode) AndAlso Not IsNothing(Me.MyModelNode.Model) Then
                   Dim selectedNode As TreeNode = Me.itsModelResultTreeView.SelectedNodeAsTreeNode
                   If Not IsNothing(selectedNode) Then
                       Me.MyModelNode.Model.PreferredResultsNodeName = selectedNode.Name
                   Else
                       Me.MyModelNode.Model.PreferredResultsNodeName = String.Empty
                   End If
               End If
           End If


       End Sub

       ' Because this is part of a MDI application, update the TReeView when the form is
       ' activated.
       Private Sub APModelForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
           Try
               If Not Me.ModelNode Is ZalvaNexAP.mainForm.MainTreeView.SelectedNode Then
                   ZalvaNexAP.ignoreTreeSelect = True
                   ZalvaNexAP.mainForm.MainTreeView.SelectedNode = Me.ModelNode
               End If
           Catch ex As Exception
           Finally
               ZalvaNexAP.ignoreTreeSelect = False
           End Try
       End Sub


       Private Sub mnuAutoModVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutoModVersion.Click
           ZalvaNexAP.mainForm.ActivateAMSearchDialog()
       End Sub

   Private Sub btnAutoView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoView.Click
       Dim rNode As APModelResultsNode = Me.itsModelResultTreeView.SelectedResultsNode

       If Not IsNothing(rNode) Then
           ModelNode.Model.RunAutoView(rNode.Path)
       End If
   End Sub

       Private Sub txtAutoModVersion_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAutoModVersion.TextChanged
           Me.txtAutoModVersion2.Text = Me.txtAutoModVersion.Text
       End Sub

       Private Sub itsModelResultsView_OnAutoViewRequest() Handles itsModelResultsView.OnAutoViewRequest, itsModelResultTreeView.OnAutoViewRequest
           If btnAutoView.Enabled Then
               btnAutoView_Click(Nothing, Nothing)
           End If
       End Sub


       Public Sub RefreshModelFormIfNecessary(Optional ByVal ResultsOnly As Boolean = False)
           ' If no tabs active exit
           If IsNothing(tabModel.SelectedTab) Then Exit Sub

           'Cases:  
           ' Model or Run tab selected and current result tab is not Model or Run
           ' Result tab selected and current results tab selected is not the same as the selected results tab

           ' Setup the results tree and listview according to the selected node
           If tabModel.SelectedTab Is tabResults Then
               ' Get the preferred name
               Dim PreferredResultsNodeName As String = String.Empty
               Try
                   PreferredResultsNodeName = MyModelNode.Model.PreferredResultsNodeName
               Catch ex As Exception
                   ' Do nothing... 
               End Try

               ' If a Refresh is needed, refresh tree
               itsModelResultTreeView.RefreshViewIfNeeded()

               ' If a Refresh is needed and results data tree node is selected refresh listview
               itsModelResultsView.RefreshViewIfNeeded()

               ' Select the node as the Preferred Node
               itsModelResultTreeView.AutoSelectPreferredNode(PreferredResultsNodeName)
           End If
       End Sub

   End Class
